/*
 * Defines a Catel ModelBase object holding three strings and five ints, Sconto1 to Sconto5. Every
 * property wraps GetValue and SetValue keyed by a static PropertyData registered at the end of the
 * class, so ModelBase stores the values and raises change notifications on set. The five ints are
 * independent slots: nothing here combines them or enforces any order or range. The empty
 * validation overrides accept any values.
 */
namespace Elvelix.DataModel.DataBaseModel
{
    using System;
    using System.Runtime.Serialization;
    using Catel.Data;
    [Serializable]
    public class Listini  : ModelBase  
    {
        #region Constructors
        public Listini()
            : base()
        {
        }

        #region Constructors

        /// <summary>
        /// Used by deserialization; ModelBase reads the eight registered values back from info.
        /// </summary>
        protected Listini(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
		#endregion

		#endregion

        #region Properties
        			
	    public string Codice
	    {
		    get { return GetValue<string>(CodiceProperty); }
		    set { SetValue(CodiceProperty, value); }
	    }
	
			
	    public string Descrizione
	    {
		    get { return GetValue<string>(DescrizioneProperty); }
		    set { SetValue(DescrizioneProperty, value); }
	    }
	
			
	    public string CodiceAzienda
	    {
		    get { return GetValue<string>(CodiceAziendaProperty); }
		    set { SetValue(CodiceAziendaProperty, value); }
	    }
	
			
	    /// <summary>
	    /// Int, so only whole numbers can be held. A value such as 12.5 cannot be stored without
	    /// choosing a scale elsewhere.
	    /// </summary>
	    public int Sconto1
	    {
		    // Each Sconto property uses its own key. Copying this block for a new slot means
		    // updating both key names, or the new property would share another slot's value.
		    get { return GetValue<int>(Sconto1Property); }
		    set { SetValue(Sconto1Property, value); }
	    }
	
			
	    public int Sconto2
	    {
		    get { return GetValue<int>(Sconto2Property); }
		    set { SetValue(Sconto2Property, value); }
	    }
	
			
	    public int Sconto3
	    {
		    get { return GetValue<int>(Sconto3Property); }
		    set { SetValue(Sconto3Property, value); }
	    }
	
			
	    public int Sconto4
	    {
		    get { return GetValue<int>(Sconto4Property); }
		    set { SetValue(Sconto4Property, value); }
	    }
	
			
	    /// <summary>
	    /// No check here, so negative numbers or numbers above 100 are stored unchanged.
	    /// </summary>
	    public int Sconto5
	    {
		    get { return GetValue<int>(Sconto5Property); }
		    set { SetValue(Sconto5Property, value); }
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
         /// The static registrations are set up when the type is initialised, so they exist before
         /// the first instance is built.
         /// </summary>
         public static readonly PropertyData  CodiceProperty = RegisterProperty("Codice", typeof(string));
		
		
         public static readonly PropertyData  DescrizioneProperty = RegisterProperty("Descrizione", typeof(string));
		
		
         public static readonly PropertyData  CodiceAziendaProperty = RegisterProperty("CodiceAzienda", typeof(string));
		
		
         /// <summary>
         /// Sconto1 to Sconto5 are five separate registrations. Adding a sixth slot needs both a
         /// new field and a new property.
         /// </summary>
         public static readonly PropertyData  Sconto1Property = RegisterProperty("Sconto1", typeof(int));
		
		
         public static readonly PropertyData  Sconto2Property = RegisterProperty("Sconto2", typeof(int));
		
		
         public static readonly PropertyData  Sconto3Property = RegisterProperty("Sconto3", typeof(int));
		
		
         public static readonly PropertyData  Sconto4Property = RegisterProperty("Sconto4", typeof(int));
		
		
         /// <summary>
         /// Last registration. Its name string must read exactly "Sconto5" to match the property.
         /// </summary>
         public static readonly PropertyData  Sconto5Property = RegisterProperty("Sconto5", typeof(int));
		#endregion
	}
}
