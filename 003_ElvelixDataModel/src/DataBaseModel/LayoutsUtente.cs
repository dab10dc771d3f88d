/*
 * Defines a Catel ModelBase object holding eight values: an int key, a nullable DateTime, five
 * strings and a short. As in the other model classes, each property is a thin wrapper over
 * GetValue and SetValue using a static PropertyData registered at the end of the class. The values
 * therefore live in ModelBase, not in fields, and setting one goes through Catel's change
 * notification. The validation overrides add no results, so nothing is rejected at this level.
 */
namespace Elvelix.DataModel.DataBaseModel
{
    using System;
    using System.Runtime.Serialization;
    using Catel.Data;
    [Serializable]
    public class LayoutsUtente  : ModelBase  
    {
        #region Constructors
        public LayoutsUtente()
            : base()
        {
        }

        #region Constructors

        /// <summary>
        /// Deserialization constructor; ModelBase reads the registered values back from info.
        /// </summary>
        protected LayoutsUtente(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
		#endregion

		#endregion

        #region Properties
        			
	    public int IDLayoutsUtente
	    {
		    get { return GetValue<int>(IDLayoutsUtenteProperty); }
		    set { SetValue(IDLayoutsUtenteProperty, value); }
	    }
	
			
	    public string StatoRecord
	    {
		    get { return GetValue<string>(StatoRecordProperty); }
		    set { SetValue(StatoRecordProperty, value); }
	    }
	
			
	    /// <summary>
	    /// Nullable, so callers must handle a missing date. Reading Value while it is null throws.
	    /// </summary>
	    public Nullable<DateTime> DataModifica
	    {
		    get { return GetValue<Nullable<DateTime>>(DataModificaProperty); }
		    set { SetValue(DataModificaProperty, value); }
	    }
	
			
	    public string WorkstationUtente
	    {
		    get { return GetValue<string>(WorkstationUtenteProperty); }
		    set { SetValue(WorkstationUtenteProperty, value); }
	    }
	
			
	    /// <summary>
	    /// The property is named Value, so inside this class the bare word value in a setter means
	    /// the incoming argument, while Value means this property.
	    /// </summary>
	    public string Value
	    {
		    get { return GetValue<string>(ValueProperty); }
		    set { SetValue(ValueProperty, value); }
	    }
	
			
	    public string Program
	    {
		    get { return GetValue<string>(ProgramProperty); }
		    set { SetValue(ProgramProperty, value); }
	    }
	
			
	    public string Descrizione
	    {
		    get { return GetValue<string>(DescrizioneProperty); }
		    set { SetValue(DescrizioneProperty, value); }
	    }
	
			
	    /// <summary>
	    /// A 16-bit short, so values run from -32768 to 32767. An int has to be cast before it is
	    /// assigned, for example Predefinito = (short)1.
	    /// </summary>
	    public short Predefinito
	    {
		    // The short type argument must match typeof(short) in PredefinitoProperty.
		    get { return GetValue<short>(PredefinitoProperty); }
		    set { SetValue(PredefinitoProperty, value); }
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
         /// Static registrations are initialised before any instance exists, so the getters above
         /// can use them even though they are declared after them.
         /// </summary>
         public static readonly PropertyData  IDLayoutsUtenteProperty = RegisterProperty("IDLayoutsUtente", typeof(int));
		
		
         /// <summary>
         /// A separate static field from the one with the same name in Launcher. Changing this
         /// registration does not affect the other class.
         /// </summary>
         public static readonly PropertyData  StatoRecordProperty = RegisterProperty("StatoRecord", typeof(string));
		
		
         public static readonly PropertyData  DataModificaProperty = RegisterProperty("DataModifica", typeof(Nullable<DateTime>));
		
		
         public static readonly PropertyData  WorkstationUtenteProperty = RegisterProperty("WorkstationUtente", typeof(string));
		
		
         public static readonly PropertyData  ValueProperty = RegisterProperty("Value", typeof(string));
		
		
         public static readonly PropertyData  ProgramProperty = RegisterProperty("Program", typeof(string));
		
		
         public static readonly PropertyData  DescrizioneProperty = RegisterProperty("Descrizione", typeof(string));
		
		
         /// <summary>
         /// The registered type here and the getter's type argument must stay the same, or reads
         /// stop matching the registration.
         /// </summary>
         public static readonly PropertyData  PredefinitoProperty = RegisterProperty("Predefinito", typeof(short));
		#endregion
	}
}
