/*
 * Two savable Catel models: per-user grid settings and a set of report parameters.
 * RadGridViewUserSettings groups an integer ID with a list of RadGridViewColumnGroup entries and a
 * list of filter column names, and its parameterless constructor starts both lists empty so
 * callers can add items without a null check. ParametersReportModel carries header and filter
 * values for a printed report as plain strings, plus a list of StatisticheVendita rows. Every
 * property goes through Catel's GetValue and SetValue keyed by its registered PropertyData, and
 * neither class adds validation rules of its own.
 */
using System;
using System.Collections.Generic;
using Catel.Data;
using System.Xml.Serialization;
using System.Xml.Schema;
using System.Runtime.Serialization;
using Elvelix.DataModel.StoreProcedureModel;

namespace Elvelix.DataModel.CodeModel
{
    [Serializable]
    public class RadGridViewUserSettings : SavableModelBase<RadGridViewUserSettings>
    {
        #region Properties
        /// <summary>
        /// Nothing in this class assigns ID, so it keeps its default until a caller sets it.
        /// </summary>
        public static readonly PropertyData IDProperty = RegisterProperty("ID", typeof(int));
        public int ID
        {
            get { return GetValue<int>(IDProperty); }
            set { SetValue(IDProperty, value); }
        }

        /// <summary>
        /// The property name matches its element type's name; C# resolves each use by context (type
        /// inside generic arguments, property elsewhere), so renaming either must keep both uses
        /// compiling.
        /// </summary>
        public static readonly PropertyData RadGridViewColumnGroupProperty = RegisterProperty("RadGridViewColumnGroup", typeof(List<RadGridViewColumnGroup>));
        public List<RadGridViewColumnGroup> RadGridViewColumnGroup
        {
            get { return GetValue<List<RadGridViewColumnGroup>>(RadGridViewColumnGroupProperty); }
            set
            {
                SetValue(RadGridViewColumnGroupProperty, value);
            }
        }
        /// <summary>
        /// Holds column names as plain strings; duplicates and empty names are kept exactly as
        /// given, since nothing here filters them.
        /// </summary>
        public static readonly PropertyData RadGridViewColumnFilterNameProperty = RegisterProperty("RadGridViewColumnFilterName", typeof(List<string>));
        public List<string> RadGridViewColumnFilterName
        {
            get { return GetValue<List<string>>(RadGridViewColumnFilterNameProperty); }
            set 
            { 
                SetValue(RadGridViewColumnFilterNameProperty, value);
            }
        }
        #endregion Properties

        #region Constructor & destructor
        /// <summary>
        /// Starting both lists empty lets a fresh settings object be filled with Add calls straight
        /// away; a caller that later assigns null removes that guarantee.
        /// </summary>
        public RadGridViewUserSettings()
        {
            this.RadGridViewColumnGroup = new List<RadGridViewColumnGroup>();
            RadGridViewColumnFilterName= new List<string>();
        }

        /// <summary>
        /// Unlike the parameterless constructor, this one creates no empty lists, so list values
        /// after deserialization come only from what the base restores.
        /// </summary>
        protected RadGridViewUserSettings(SerializationInfo info, StreamingContext context) : base(info, context)
        {
        }
        #endregion Constructor & destructor

        #region Override Methods
        /// <summary>
        /// Both overrides are empty, so IDs, group entries and filter names pass without any checks
        /// from this class.
        /// </summary>
        protected override void ValidateFields(List<IFieldValidationResult> validationResults)
        {
        }

        protected override void ValidateBusinessRules(List<IBusinessRuleValidationResult> validationResults)
        {
        }
        #endregion Override Methods
    }

    /// <summary>
    /// Report parameter model in which even the date fields are strings, so any formatting or
    /// parsing happens in the code that fills or reads them, and an unparsable value is stored
    /// unchanged.
    /// </summary>
    [Serializable]
    public class ParametersReportModel : SavableModelBase<ParametersReportModel>
    {
        #region Properties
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
        /// ParametroModalita and the other Parametro fields are free text; no allowed set of values
        /// is enforced here.
        /// </summary>
        public static readonly PropertyData ParametroModalitaProperty = RegisterProperty("ParametroModalita", typeof(string));
        public string ParametroModalita
        {
            get { return GetValue<string>(ParametroModalitaProperty); }
            set { SetValue(ParametroModalitaProperty, value); }
        }
        public static readonly PropertyData ParametroDataProperty = RegisterProperty("ParametroData", typeof(string));
        public string ParametroData
        {
            get { return GetValue<string>(ParametroDataProperty); }
            set { SetValue(ParametroDataProperty, value); }
        }
        /// <summary>
        /// DataInizio and DataFine are strings, so comparing them orders by text rather than by
        /// date unless the chosen format sorts the same way, as a year-first layout does.
        /// </summary>
        public static readonly PropertyData DataInizioProperty = RegisterProperty("DataInizio", typeof(string));
        public string DataInizio
        {
            get { return GetValue<string>(DataInizioProperty); }
            set { SetValue(DataInizioProperty, value); }
        }
        public static readonly PropertyData DataFineProperty = RegisterProperty("DataFine", typeof(string));
        public string DataFine
        {
            get { return GetValue<string>(DataFineProperty); }
            set { SetValue(DataFineProperty, value); }
        }
        /// <summary>
        /// The Precedente pair forms a second range alongside DataInizio and DataFine; nothing here
        /// ties the two ranges together or checks that a start precedes its end.
        /// </summary>
        public static readonly PropertyData DataInizioPrecedenteProperty = RegisterProperty("DataInizioPrecedente", typeof(string));
        public string DataInizioPrecedente
        {
            get { return GetValue<string>(DataInizioPrecedenteProperty); }
            set { SetValue(DataInizioPrecedenteProperty, value); }
        }
        public static readonly PropertyData DataFinePrecedenteProperty = RegisterProperty("DataFinePrecedente", typeof(string));
        public string DataFinePrecedente
        {
            get { return GetValue<string>(DataFinePrecedenteProperty); }
            set { SetValue(DataFinePrecedenteProperty, value); }
        }
        public static readonly PropertyData ParametroRaggruppamentoProperty = RegisterProperty("ParametroRaggruppamento", typeof(string));
        public string ParametroRaggruppamento
        {
            get { return GetValue<string>(ParametroRaggruppamentoProperty); }
            set { SetValue(ParametroRaggruppamentoProperty, value); }
        }
        public static readonly PropertyData ParametroMagazziniProperty = RegisterProperty("ParametroMagazzini", typeof(string));
        public string ParametroMagazzini
        {
            get { return GetValue<string>(ParametroMagazziniProperty); }
            set { SetValue(ParametroMagazziniProperty, value); }
        }
        public static readonly PropertyData ParametroFornitoreProperty = RegisterProperty("ParametroFornitore", typeof(string));
        public string ParametroFornitore
        {
            get { return GetValue<string>(ParametroFornitoreProperty); }
            set { SetValue(ParametroFornitoreProperty, value); }
        }
        public static readonly PropertyData NomeProgrammaProperty = RegisterProperty("NomeProgramma", typeof(string));
        public string NomeProgramma
        {
            get { return GetValue<string>(NomeProgrammaProperty); }
            set { SetValue(NomeProgrammaProperty, value); }
        }
        /// <summary>
        /// LayoutStampa and LayoutFileName are separate strings; this model does not derive one
        /// from the other or from NomeProgramma.
        /// </summary>
        public static readonly PropertyData LayoutStampaProperty = RegisterProperty("LayoutStampa", typeof(string));
        public string LayoutStampa
        {
            get { return GetValue<string>(LayoutStampaProperty); }
            set { SetValue(LayoutStampaProperty, value); }
        }
        public static readonly PropertyData LayoutFileNameProperty = RegisterProperty("LayoutFileName", typeof(string));
        public string LayoutFileName
        {
            get { return GetValue<string>(LayoutFileNameProperty); }
            set { SetValue(LayoutFileNameProperty, value); }
        }
        /// <summary>
        /// DataStampa is text set by the caller; this class does not read the clock to fill it.
        /// </summary>
        public static readonly PropertyData DataStampaProperty = RegisterProperty("DataStampa", typeof(string));
        public string DataStampa
        {
            get { return GetValue<string>(DataStampaProperty); }
            set { SetValue(DataStampaProperty, value); }
        }
        public static readonly PropertyData UtenteWorkstationProperty = RegisterProperty("UtenteWorkstation", typeof(string));
        public string UtenteWorkstation
        {
            get { return GetValue<string>(UtenteWorkstationProperty); }
            set { SetValue(UtenteWorkstationProperty, value); }
        }
        /// <summary>
        /// Registered as List&lt;StatisticheVendita&gt; under the element type's name; the
        /// constructor does not create it, so it is null until assigned.
        /// </summary>
        public static readonly PropertyData StatisticheVenditaProperty = RegisterProperty("StatisticheVendita", typeof(List<StatisticheVendita>));
        public List<StatisticheVendita> StatisticheVendita
        {
            get { return GetValue<List<StatisticheVendita>>(StatisticheVenditaProperty); }
            set { SetValue(StatisticheVenditaProperty, value); }
        }
        #endregion Properties


        #region Constructor & destructor
        public ParametersReportModel()
        {
        }

        /// <summary>
        /// Serialization constructor; as with StatisticheVendita above, nothing is initialized
        /// beyond the base restore.
        /// </summary>
        protected ParametersReportModel(SerializationInfo info, StreamingContext context) : base(info, context)
        {
        }
        #endregion Constructor & destructor
    }
}
