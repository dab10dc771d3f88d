/*
 * Defines a Catel ModelBase object holding seventeen values: one int, two nullable DateTime values
 * and fourteen strings. Every property reads and writes through GetValue and SetValue, keyed by a
 * static PropertyData registered at the end of the class, so the values live in the base class's
 * store. SetValue is the path through which ModelBase raises its property-change notification, so
 * code that binds to or watches this object depends on setters going through it. The two
 * validation overrides add nothing, so validation never reports a problem here.
 */
namespace Elvelix.DataModel.DataBaseModel
{
    using System;
    using System.Runtime.Serialization;
    using Catel.Data;
    /// <summary>
    /// The serializable attribute works together with the protected constructor below to let
    /// instances go through runtime serialization.
    /// </summary>
    [Serializable]
    public class Launcher  : ModelBase  
    {
        #region Constructors
        public Launcher()
            : base()
        {
        }

        #region Constructors

        /// <summary>
        /// Used only when deserializing; it passes the serialization data to ModelBase, which
        /// rebuilds the registered values from it.
        /// </summary>
        protected Launcher(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
		#endregion

		#endregion

        #region Properties
        			
	    /// <summary>
	    /// An int key, unlike IDFornitore below, which is a string, so the two are compared and
	    /// stored differently.
	    /// </summary>
	    public int IDLauncher
	    {
		    get { return GetValue<int>(IDLauncherProperty); }
		    set { SetValue(IDLauncherProperty, value); }
	    }
	
			
	    public string StatoRecord
	    {
		    get { return GetValue<string>(StatoRecordProperty); }
		    set { SetValue(StatoRecordProperty, value); }
	    }
	
			
	    /// <summary>
	    /// Nullable, so a record may carry no modification date at all. Readers should check
	    /// HasValue before using Value, or the Value getter throws InvalidOperationException.
	    /// </summary>
	    public Nullable<DateTime> DataModifica
	    {
		    // The type argument stays Nullable<DateTime> to match DataModificaProperty; a plain
		    // DateTime here would not agree with the registration.
		    get { return GetValue<Nullable<DateTime>>(DataModificaProperty); }
		    set { SetValue(DataModificaProperty, value); }
	    }
	
			
	    public string WorkstationUtente
	    {
		    get { return GetValue<string>(WorkstationUtenteProperty); }
		    set { SetValue(WorkstationUtenteProperty, value); }
	    }
	
			
	    /// <summary>
	    /// Stored as a string, so a value such as "007" keeps its leading zeros and is never parsed
	    /// as a number.
	    /// </summary>
	    public string IDFornitore
	    {
		    get { return GetValue<string>(IDFornitoreProperty); }
		    set { SetValue(IDFornitoreProperty, value); }
	    }
	
			
	    public string DescrizioneFunzionalita
	    {
		    get { return GetValue<string>(DescrizioneFunzionalitaProperty); }
		    set { SetValue(DescrizioneFunzionalitaProperty, value); }
	    }
	
			
	    public string NomeProgramma
	    {
		    get { return GetValue<string>(NomeProgrammaProperty); }
		    set { SetValue(NomeProgrammaProperty, value); }
	    }
	
			
	    /// <summary>
	    /// Kept as a single string, and no code in this class splits or checks it.
	    /// </summary>
	    public string ParametriProgramma
	    {
		    get { return GetValue<string>(ParametriProgrammaProperty); }
		    set { SetValue(ParametriProgrammaProperty, value); }
	    }
	
			
	    /// <summary>
	    /// PathInput and FileInput are two separate strings, and nothing here joins them. Any
	    /// caller that needs a full path has to combine them itself.
	    /// </summary>
	    public string PathInput
	    {
		    get { return GetValue<string>(PathInputProperty); }
		    set { SetValue(PathInputProperty, value); }
	    }
	
			
	    public string FileInput
	    {
		    get { return GetValue<string>(FileInputProperty); }
		    set { SetValue(FileInputProperty, value); }
	    }
	
			
	    /// <summary>
	    /// Same split as the input pair: directory and file name are stored separately.
	    /// </summary>
	    public string PathOutput
	    {
		    get { return GetValue<string>(PathOutputProperty); }
		    set { SetValue(PathOutputProperty, value); }
	    }
	
			
	    public string FileOutput
	    {
		    get { return GetValue<string>(FileOutputProperty); }
		    set { SetValue(FileOutputProperty, value); }
	    }
	
			
	    /// <summary>
	    /// Also nullable, so null can stand for no recorded run, and callers must handle that case.
	    /// </summary>
	    public Nullable<DateTime> DataUltimaEsecuzione
	    {
		    get { return GetValue<Nullable<DateTime>>(DataUltimaEsecuzioneProperty); }
		    set { SetValue(DataUltimaEsecuzioneProperty, value); }
	    }
	
			
	    public string Fornitore
	    {
		    get { return GetValue<string>(FornitoreProperty); }
		    set { SetValue(FornitoreProperty, value); }
	    }
	
			
	    public string Tipologia
	    {
		    get { return GetValue<string>(TipologiaProperty); }
		    set { SetValue(TipologiaProperty, value); }
	    }
	
			
	    /// <summary>
	    /// Stored as a string rather than a number, so sorting is by text order: "10" comes before
	    /// "9".
	    /// </summary>
	    public string Progressivo
	    {
		    get { return GetValue<string>(ProgressivoProperty); }
		    set { SetValue(ProgressivoProperty, value); }
	    }
	
			
	    public string TipoDocumento
	    {
		    get { return GetValue<string>(TipoDocumentoProperty); }
		    set { SetValue(TipoDocumentoProperty, value); }
	    }
	
		#endregion

        #region Methods

        #endregion

        #region Validation

        /// <summary>
        /// Validates field values of the current object.
        /// </summary>
        /// <param name="validationResults">List of user defined validation results (warnings/errors).</param>
        protected override void ValidateFields(System.Collections.Generic.List<Catel.Data.IFieldValidationResult> validationResults)
        {
        }

        /// <summary>
        /// Validates business rules of the current object.
        /// </summary>
        /// <param name="validationResults">List of user defined validation results (warnings/errors).</param>
        protected override void ValidateBusinessRules(System.Collections.Generic.List<Catel.Data.IBusinessRuleValidationResult> validationResults)
        {
        }
		#endregion
		#region PropertyInfo
		
         /// <summary>
         /// Static readonly fields are set when the type is initialised, before any constructor
         /// runs, so every getter and setter finds its key even though the fields are declared
         /// last.
         /// </summary>
         public static readonly PropertyData  IDLauncherProperty = RegisterProperty("IDLauncher", typeof(int));
		
		
         public static readonly PropertyData  StatoRecordProperty = RegisterProperty("StatoRecord", typeof(string));
		
		
         /// <summary>
         /// Registered as Nullable&lt;DateTime&gt;, which is what lets null be stored for
         /// DataModifica.
         /// </summary>
         public static readonly PropertyData  DataModificaProperty = RegisterProperty("DataModifica", typeof(Nullable<DateTime>));
		
		
         /// <summary>
         /// Each property has its own registration, so removing one of these fields without its
         /// property breaks that property's getter and setter.
         /// </summary>
         public static readonly PropertyData  WorkstationUtenteProperty = RegisterProperty("WorkstationUtente", typeof(string));
		
		
         public static readonly PropertyData  IDFornitoreProperty = RegisterProperty("IDFornitore", typeof(string));
		
		
         public static readonly PropertyData  DescrizioneFunzionalitaProperty = RegisterProperty("DescrizioneFunzionalita", typeof(string));
		
		
         public static readonly PropertyData  NomeProgrammaProperty = RegisterProperty("NomeProgramma", typeof(string));
		
		
         public static readonly PropertyData  ParametriProgrammaProperty = RegisterProperty("ParametriProgramma", typeof(string));
		
		
         public static readonly PropertyData  PathInputProperty = RegisterProperty("PathInput", typeof(string));
		
		
         public static readonly PropertyData  FileInputProperty = RegisterProperty("FileInput", typeof(string));
		
		
         public static readonly PropertyData  PathOutputProperty = RegisterProperty("PathOutput", typeof(string));
		
		
         public static readonly PropertyData  FileOutputProperty = RegisterProperty("FileOutput", typeof(string));
		
		
         /// <summary>
         /// Nullable registration matching the DataUltimaEsecuzione property's GetValue and
         /// SetValue calls.
         /// </summary>
         public static readonly PropertyData  DataUltimaEsecuzioneProperty = RegisterProperty("DataUltimaEsecuzione", typeof(Nullable<DateTime>));
		
		
         public static readonly PropertyData  FornitoreProperty = RegisterProperty("Fornitore", typeof(string));
		
		
         public static readonly PropertyData  TipologiaProperty = RegisterProperty("Tipologia", typeof(string));
		
		
         public static readonly PropertyData  ProgressivoProperty = RegisterProperty("Progressivo", typeof(string));
		
		
         /// <summary>
         /// Last registration. A new property needs both a public wrapper above and a field like
         /// this one, with a name string equal to the property name.
         /// </summary>
         public static readonly PropertyData  TipoDocumentoProperty = RegisterProperty("TipoDocumento", typeof(string));
		#endregion
	}
}
