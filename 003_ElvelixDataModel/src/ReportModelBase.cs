/*
 * Generic base for report models: it extends Catel's SavableModelBase with company name, address,
 * several Parametro strings, program name, layout and print details, so each derived report
 * carries the same header and parameter set alongside its own rows. MatricolaReportModel passes
 * itself as T, which lets the savable base work with the concrete class. Every field is a string
 * held in a registered Catel property, so values are stored exactly as assigned and change
 * notifications fire on each new value.
 */
using Catel.Data;
using System;
using System.Runtime.Serialization;

namespace Elvelix.DataModel
{
    /// <summary>
    /// The class constraint on T mirrors the one SavableModelBase&lt;T&gt; requires, so it cannot
    /// be dropped here.
    /// </summary>
    [Serializable]
    public class ReportModelBase<T> : SavableModelBase<T> where T : class
    {
        #region Constructors
        public ReportModelBase()
        { }
        protected ReportModelBase(SerializationInfo info, StreamingContext context) : base(info, context)
        { }
        #endregion
        #region Properties
        public string RagioneSociale
        {
            get { return GetValue<string>(RagioneSocialeProperty); }
            set { SetValue(RagioneSocialeProperty, value); }
        }
        /// <summary>
        /// Static fields of a generic class exist once per closed type, so
        /// ReportModelBase&lt;MatricolaReportModel&gt; and any other ReportModelBase&lt;X&gt; each
        /// get their own PropertyData instances, while every instance still keeps its own values.
        /// </summary>
        public static readonly PropertyData RagioneSocialeProperty = RegisterProperty("RagioneSociale", typeof(string));

        public string Indirizzo
        {
            get { return GetValue<string>(IndirizzoProperty); }
            set { SetValue(IndirizzoProperty, value); }
        }
        public static readonly PropertyData IndirizzoProperty = RegisterProperty("Indirizzo", typeof(string));

        public string ParametroModalita
        {
            get { return GetValue<string>(ParametroModalitaProperty); }
            set { SetValue(ParametroModalitaProperty, value); }
        }
        public static readonly PropertyData ParametroModalitaProperty = RegisterProperty("ParametroModalita", typeof(string));

        public string ParametroData
        {
            get { return GetValue<string>(ParametroDataProperty); }
            set { SetValue(ParametroDataProperty, value); }
        }
        /// <summary>
        /// ParametroData is a string, so any date it carries is already formatted text; nothing
        /// here parses or checks it.
        /// </summary>
        public static readonly PropertyData ParametroDataProperty = RegisterProperty("ParametroData", typeof(string));

        public string ParametroRaggruppamento
        {
            get { return GetValue<string>(ParametroRaggruppamentoProperty); }
            set { SetValue(ParametroRaggruppamentoProperty, value); }
        }
        public static readonly PropertyData ParametroRaggruppamentoProperty = RegisterProperty("ParametroRaggruppamento", typeof(string));

        public string ParametroMagazzini
        {
            get { return GetValue<string>(ParametroMagazziniProperty); }
            set { SetValue(ParametroMagazziniProperty, value); }
        }
        public static readonly PropertyData ParametroMagazziniProperty = RegisterProperty("ParametroMagazzini", typeof(string));

        public string ParametroFornitore
        {
            get { return GetValue<string>(ParametroFornitoreProperty); }
            set { SetValue(ParametroFornitoreProperty, value); }
        }
        public static readonly PropertyData ParametroFornitoreProperty = RegisterProperty("ParametroFornitore", typeof(string));

        public string NomeProgramma
        {
            get { return GetValue<string>(NomeProgrammaProperty); }
            set { SetValue(NomeProgrammaProperty, value); }
        }
        public static readonly PropertyData NomeProgrammaProperty = RegisterProperty("NomeProgramma", typeof(string));

        public string LayoutStampa
        {
            get { return GetValue<string>(LayoutStampaProperty); }
            set { SetValue(LayoutStampaProperty, value); }
        }
        public static readonly PropertyData LayoutStampaProperty = RegisterProperty("LayoutStampa", typeof(string));

        public string LayoutFileName
        {
            get { return GetValue<string>(LayoutFileNameProperty); }
            set { SetValue(LayoutFileNameProperty, value); }
        }
        /// <summary>
        /// LayoutStampa and LayoutFileName are separate strings with no link between them here;
        /// setting one does not update the other.
        /// </summary>
        public static readonly PropertyData LayoutFileNameProperty = RegisterProperty("LayoutFileName", typeof(string));

        public string DataStampa
        {
            get { return GetValue<string>(DataStampaProperty); }
            set { SetValue(DataStampaProperty, value); }
        }
        /// <summary>
        /// DataStampa is stored as text as well, so sorting or comparing prints by it compares
        /// characters, not times.
        /// </summary>
        public static readonly PropertyData DataStampaProperty = RegisterProperty("DataStampa", typeof(string));

        public string UtenteWorkstation
        {
            get { return GetValue<string>(UtenteWorkstationProperty); }
            set { SetValue(UtenteWorkstationProperty, value); }
        }
        /// <summary>
        /// Last registered property; the class adds no validation overrides, so whatever validation
        /// the base model applies is left unchanged.
        /// </summary>
        public static readonly PropertyData UtenteWorkstationProperty = RegisterProperty("UtenteWorkstation", typeof(string));
        #endregion
    }
}
