/*
 * Defines a Catel ModelBase object with three values: two int identifiers and one string. Each
 * property forwards to GetValue and SetValue with a PropertyData key registered at the end of the
 * class, so ModelBase holds the values and raises change notifications when they are set. No code
 * here links IDMarchio to any other object; it is only a stored int. The empty validation
 * overrides mean instances always pass validation.
 */
namespace Elvelix.DataModel.DataBaseModel
{
    using System;
    using System.Runtime.Serialization;
    using Catel.Data;
    [Serializable]
    public class LineeMarchio  : ModelBase  
    {
        #region Constructors
        public LineeMarchio()
            : base()
        {
        }

        #region Constructors

        /// <summary>
        /// Deserialization constructor; the base constructor restores the three registered values.
        /// </summary>
        protected LineeMarchio(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
		#endregion

		#endregion

        #region Properties
        			
	    public int IDLineeMarchio
	    {
		    get { return GetValue<int>(IDLineeMarchioProperty); }
		    set { SetValue(IDLineeMarchioProperty, value); }
	    }
	
			
	    /// <summary>
	    /// A plain int with no check on its range, so 0 or negative numbers are stored as given.
	    /// </summary>
	    public int IDMarchio
	    {
		    get { return GetValue<int>(IDMarchioProperty); }
		    set { SetValue(IDMarchioProperty, value); }
	    }
	
			
	    public string Descrizione
	    {
		    get { return GetValue<string>(DescrizioneProperty); }
		    set { SetValue(DescrizioneProperty, value); }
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
         /// The name string must equal the property name, because Catel reports changes under this
         /// name.
         /// </summary>
         public static readonly PropertyData  IDLineeMarchioProperty = RegisterProperty("IDLineeMarchio", typeof(int));
		
		
         public static readonly PropertyData  IDMarchioProperty = RegisterProperty("IDMarchio", typeof(int));
		
		
         /// <summary>
         /// The registered type, string, matches the getter's GetValue&lt;string&gt;. Changing one
         /// without the other breaks the property.
         /// </summary>
         public static readonly PropertyData  DescrizioneProperty = RegisterProperty("Descrizione", typeof(string));
		#endregion
	}
}
