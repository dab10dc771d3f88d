/*
 * Holds three values, two strings and an int, in a Catel ModelBase object. Each public property
 * keeps nothing in a field of its own: its getter and setter go through GetValue and SetValue with
 * a PropertyData key registered at the end of the class. So a property and its registration must
 * always be changed together. Neither validation override adds any result, so an instance always
 * passes field and business-rule validation.
 */
namespace Elvelix.DataModel.DataBaseModel
{
    using System;
    using System.Runtime.Serialization;
    using Catel.Data;
    [Serializable]
    public class Iva  : ModelBase  
    {
        #region Constructors
        public Iva()
            : base()
        {
        }

        #region Constructors

        /// <summary>
        /// Deserialization constructor for the [Serializable] pattern. It hands info and context to
        /// ModelBase, which restores the registered values.
        /// </summary>
        protected Iva(SerializationInfo info, StreamingContext context)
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
	
			
	    /// <summary>
	    /// The int type argument here must match typeof(int) in AliquotaProperty. Changing only one
	    /// of them leaves the getter reading a type the registration does not declare.
	    /// </summary>
	    public int Aliquota
	    {
		    get { return GetValue<int>(AliquotaProperty); }
		    set { SetValue(AliquotaProperty, value); }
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
         /// The name passed to RegisterProperty should equal the CLR property name, because Catel
         /// raises change notifications under this name.
         /// </summary>
         public static readonly PropertyData  CodiceProperty = RegisterProperty("Codice", typeof(string));
		
		
         public static readonly PropertyData  DescrizioneProperty = RegisterProperty("Descrizione", typeof(string));
		
		
         public static readonly PropertyData  AliquotaProperty = RegisterProperty("Aliquota", typeof(int));
		#endregion
	}
}
