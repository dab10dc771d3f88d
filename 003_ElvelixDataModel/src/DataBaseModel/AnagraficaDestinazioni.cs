using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.ComponentModel.DataAnnotations;
using Catel.Data;

namespace Elvelix.DataModel.DataBaseModel
{
    /// <summary>
    /// Object to store the anagraficadestinazioni in the database.
    /// </summary>
    [Serializable]
    public class AnagraficaDestinazioni : ModelBase
    {
        #region Constructors

        //Empty constructor for Data Services
        public AnagraficaDestinazioni()
        {

        }

        /// <summary>
        /// Saved object that can be serialized.
        /// </summary>
        /// <param name="info">SerializationInfo object</param>
        /// <param name="context">StreamingContext object</param>
        protected AnagraficaDestinazioni(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {

        }

        #endregion
        #region CodiceAnagrafica property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData CodiceAnagraficaProperty = RegisterProperty("CodiceAnagrafica",typeof(string), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the CodiceAnagrafica
        /// </summary>
        public string CodiceAnagrafica
        {
            // Reads from Catel's property store rather than a backing field. The key is the name
            // string given to RegisterProperty, so that string and this property name must be
            // renamed together. Otherwise lookups fail and values serialized under the old name no
            // longer load.
            get { return GetValue<string>(CodiceAnagraficaProperty); }
            // Writing through SetValue is what lets Catel raise change notification and mark the
            // model as changed. Assigning a private field instead would bypass both.
            set { SetValue(CodiceAnagraficaProperty, value); }
        }

        #endregion

        #region Progressivo property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData ProgressivoProperty = RegisterProperty("Progressivo",typeof(int), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the Progressivo
        /// </summary>
        public int Progressivo
        {
            // The type argument here must stay int to match typeof(int) in the registration.
            // Unboxing the stored value as another numeric type throws InvalidCastException.
            get { return GetValue<int>(ProgressivoProperty); }
            set { SetValue(ProgressivoProperty, value); }
        }

        #endregion

        #region RagioneSociale property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData RagioneSocialeProperty = RegisterProperty("RagioneSociale",typeof(string), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the RagioneSociale
        /// </summary>
        public string RagioneSociale
        {
            // The registered default is null, so a string property that was never assigned reads
            // back as null, not as an empty string.
            get { return GetValue<string>(RagioneSocialeProperty); }
            set { SetValue(RagioneSocialeProperty, value); }
        }

        #endregion

        #region DatiAggiuntivi property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData DatiAggiuntiviProperty = RegisterProperty("DatiAggiuntivi",typeof(string), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the DatiAggiuntivi
        /// </summary>
        public string DatiAggiuntivi
        {
            get { return GetValue<string>(DatiAggiuntiviProperty); }
            set { SetValue(DatiAggiuntiviProperty, value); }
        }

        #endregion

        #region Indirizzo property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData IndirizzoProperty = RegisterProperty("Indirizzo",typeof(string), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the Indirizzo
        /// </summary>
        public string Indirizzo
        {
            // Indirizzo, Cap, Comune and Provincia are separate strings. Nothing in this class
            // checks that they agree with each other.
            get { return GetValue<string>(IndirizzoProperty); }
            set { SetValue(IndirizzoProperty, value); }
        }

        #endregion

        #region Cap property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData CapProperty = RegisterProperty("Cap",typeof(string), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the Cap
        /// </summary>
        public string Cap
        {
            // Cap is held as a string, so leading zeros are kept exactly as entered. They would be
            // lost if this were changed to a numeric type.
            get { return GetValue<string>(CapProperty); }
            set { SetValue(CapProperty, value); }
        }

        #endregion

        #region Comune property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData ComuneProperty = RegisterProperty("Comune",typeof(string), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the Comune
        /// </summary>
        public string Comune
        {
            get { return GetValue<string>(ComuneProperty); }
            set { SetValue(ComuneProperty, value); }
        }

        #endregion

        #region Provincia property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData ProvinciaProperty = RegisterProperty("Provincia",typeof(string), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the Provincia
        /// </summary>
        public string Provincia
        {
            get { return GetValue<string>(ProvinciaProperty); }
            set { SetValue(ProvinciaProperty, value); }
        }

        #endregion

        #region Telefono property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData TelefonoProperty = RegisterProperty("Telefono",typeof(string), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the Telefono
        /// </summary>
        public string Telefono
        {
            // ValidateFields adds no results, so Telefono, Fax and Email accept any text,
            // including an empty string or null.
            get { return GetValue<string>(TelefonoProperty); }
            set { SetValue(TelefonoProperty, value); }
        }

        #endregion

        #region Fax property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData FaxProperty = RegisterProperty("Fax",typeof(string), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the Fax
        /// </summary>
        public string Fax
        {
            get { return GetValue<string>(FaxProperty); }
            set { SetValue(FaxProperty, value); }
        }

        #endregion

        #region Email property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData EmailProperty = RegisterProperty("Email",typeof(string), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the Email
        /// </summary>
        public string Email
        {
            // No format check is applied to Email here. Code that sends to this value has to
            // handle whatever was stored.
            get { return GetValue<string>(EmailProperty); }
            set { SetValue(EmailProperty, value); }
        }

        #endregion

        #region PersonaDaContattare property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData PersonaDaContattareProperty = RegisterProperty("PersonaDaContattare",typeof(string), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the PersonaDaContattare
        /// </summary>
        public string PersonaDaContattare
        {
            get { return GetValue<string>(PersonaDaContattareProperty); }
            set { SetValue(PersonaDaContattareProperty, value); }
        }

        #endregion

        #region IDLinea property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData IDLineaProperty = RegisterProperty("IDLinea",typeof(double), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the IDLinea
        /// </summary>
        public double IDLinea
        {
            // IDLinea is registered as double, so this getter must keep GetValue<double>. Equality
            // tests on it compare exact binary values.
            get { return GetValue<double>(IDLineaProperty); }
            set { SetValue(IDLineaProperty, value); }
        }

        #endregion

        #region GiornoChiusura property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData GiornoChiusuraProperty = RegisterProperty("GiornoChiusura",typeof(double), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the GiornoChiusura
        /// </summary>
        public double GiornoChiusura
        {
            // GiornoChiusura is also registered as double. Changing the registered type without
            // changing this type argument makes the getter throw on unboxing.
            get { return GetValue<double>(GiornoChiusuraProperty); }
            set { SetValue(GiornoChiusuraProperty, value); }
        }

        #endregion

        #region IDAgente property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData IDAgenteProperty = RegisterProperty("IDAgente",typeof(string), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the IDAgente
        /// </summary>
        public string IDAgente
        {
            // IDAgente is a string, while IDLinea and GiornoChiusura are numeric. Keep each
            // property's registered type when mapping columns to these properties.
            get { return GetValue<string>(IDAgenteProperty); }
            set { SetValue(IDAgenteProperty, value); }
        }

        #endregion
        #region Validierung

        /// <summary>
        /// Validiert die Felder
        /// </summary>
        protected override void ValidateFields(System.Collections.Generic.List<Catel.Data.IFieldValidationResult> validationResults)
        {
        }

        /// <summary>
        /// Validiert die Regeln
        /// </summary>
        protected override void ValidateBusinessRules(System.Collections.Generic.List<Catel.Data.IBusinessRuleValidationResult> validationResults)
        {
        }

        #endregion
        
    }
}
