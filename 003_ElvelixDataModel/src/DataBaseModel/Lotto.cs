/*
 * Defines a Catel ModelBase object holding nineteen values: twelve strings, four doubles, one int
 * and two nullable DateTime values. Each property is a thin wrapper over GetValue and SetValue
 * with a PropertyData key registered at the end of the class. So ModelBase owns the data and
 * raises a change notification whenever a setter runs. Quantities and some codes are doubles, so
 * they follow binary floating-point rules rather than exact decimal arithmetic. Neither validation
 * override adds a result, so no value is rejected here.
 */
namespace Elvelix.DataModel.DataBaseModel
{
    using System;
    using System.Runtime.Serialization;
    using Catel.Data;
    [Serializable]
    public class Lotto  : ModelBase  
    {
        #region Constructors
        public Lotto()
            : base()
        {
        }

        #region Constructors

        /// <summary>
        /// Deserialization constructor; ModelBase restores all nineteen registered values from
        /// info.
        /// </summary>
        protected Lotto(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
		#endregion

		#endregion

        #region Properties
        			
	    public string TipoOperazione
	    {
		    get { return GetValue<string>(TipoOperazioneProperty); }
		    set { SetValue(TipoOperazioneProperty, value); }
	    }
	
			
	    public string CodiceInternoArticolo
	    {
		    get { return GetValue<string>(CodiceInternoArticoloProperty); }
		    set { SetValue(CodiceInternoArticoloProperty, value); }
	    }
	
			
	    public string DescrizioneLotto
	    {
		    get { return GetValue<string>(DescrizioneLottoProperty); }
		    set { SetValue(DescrizioneLottoProperty, value); }
	    }
	
			
	    public string Documento
	    {
		    get { return GetValue<string>(DocumentoProperty); }
		    set { SetValue(DocumentoProperty, value); }
	    }
	
			
	    /// <summary>
	    /// Nullable, so a record may have no document date. Callers should test HasValue before
	    /// reading Value.
	    /// </summary>
	    public Nullable<DateTime> DataDocumento
	    {
		    get { return GetValue<Nullable<DateTime>>(DataDocumentoProperty); }
		    set { SetValue(DataDocumentoProperty, value); }
	    }
	
			
	    public string CodiceClienteFornitore
	    {
		    get { return GetValue<string>(CodiceClienteFornitoreProperty); }
		    set { SetValue(CodiceClienteFornitoreProperty, value); }
	    }
	
			
	    /// <summary>
	    /// A double, so fractional quantities can be stored. Sums are not exact in decimal terms:
	    /// 0.1 + 0.2 gives 0.30000000000000004, so equality checks on totals need a tolerance.
	    /// </summary>
	    public double Pezzi
	    {
		    get { return GetValue<double>(PezziProperty); }
		    set { SetValue(PezziProperty, value); }
	    }
	
			
	    /// <summary>
	    /// Another double quantity, stored separately from Pezzi. No code here keeps the two in any
	    /// relation to each other.
	    /// </summary>
	    public double PezziV
	    {
		    get { return GetValue<double>(PezziVProperty); }
		    set { SetValue(PezziVProperty, value); }
	    }
	
			
	    /// <summary>
	    /// Held as a double although it is named like a code. Whole numbers are exact only up to
	    /// 2^53 (9,007,199,254,740,992), and above that neighbouring values can collapse to the
	    /// same double.
	    /// </summary>
	    public double CodiceInternoOrdine
	    {
		    get { return GetValue<double>(CodiceInternoOrdineProperty); }
		    set { SetValue(CodiceInternoOrdineProperty, value); }
	    }
	
			
	    public string TipoDocumento
	    {
		    get { return GetValue<string>(TipoDocumentoProperty); }
		    set { SetValue(TipoDocumentoProperty, value); }
	    }
	
			
	    /// <summary>
	    /// The only int among the values, so it is the one numeric field stored as an exact
	    /// integer.
	    /// </summary>
	    public int IDLotto
	    {
		    get { return GetValue<int>(IDLottoProperty); }
		    set { SetValue(IDLottoProperty, value); }
	    }
	
			
	    public string Magazzino
	    {
		    get { return GetValue<string>(MagazzinoProperty); }
		    set { SetValue(MagazzinoProperty, value); }
	    }
	
			
	    public string LottoPro
	    {
		    get { return GetValue<string>(LottoProProperty); }
		    set { SetValue(LottoProProperty, value); }
	    }
	
			
	    /// <summary>
	    /// A double, so it can hold values between whole numbers, such as 1.5. Nothing here
	    /// restricts it to integers.
	    /// </summary>
	    public double NumeroProgressivoRiga
	    {
		    get { return GetValue<double>(NumeroProgressivoRigaProperty); }
		    set { SetValue(NumeroProgressivoRigaProperty, value); }
	    }
	
			
	    /// <summary>
	    /// Nullable, so null is possible when no expiry date is stored. It is not compared with
	    /// DataDocumento anywhere in this class.
	    /// </summary>
	    public Nullable<DateTime> DataScadenza
	    {
		    get { return GetValue<Nullable<DateTime>>(DataScadenzaProperty); }
		    set { SetValue(DataScadenzaProperty, value); }
	    }
	
			
	    public string AutorizzazioneFitoSanitaria
	    {
		    get { return GetValue<string>(AutorizzazioneFitoSanitariaProperty); }
		    set { SetValue(AutorizzazioneFitoSanitariaProperty, value); }
	    }
	
			
	    public string Regione
	    {
		    get { return GetValue<string>(RegioneProperty); }
		    set { SetValue(RegioneProperty, value); }
	    }
	
			
	    public string TipoPassaporto
	    {
		    get { return GetValue<string>(TipoPassaportoProperty); }
		    set { SetValue(TipoPassaportoProperty, value); }
	    }
	
			
	    public string DocumentoCommerciale
	    {
		    get { return GetValue<string>(DocumentoCommercialeProperty); }
		    set { SetValue(DocumentoCommercialeProperty, value); }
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
         /// Static registrations are initialised with the type, before any instance, so the getters
         /// above can use them though declared after them.
         /// </summary>
         public static readonly PropertyData  TipoOperazioneProperty = RegisterProperty("TipoOperazione", typeof(string));
		
		
         public static readonly PropertyData  CodiceInternoArticoloProperty = RegisterProperty("CodiceInternoArticolo", typeof(string));
		
		
         public static readonly PropertyData  DescrizioneLottoProperty = RegisterProperty("DescrizioneLotto", typeof(string));
		
		
         public static readonly PropertyData  DocumentoProperty = RegisterProperty("Documento", typeof(string));
		
		
         public static readonly PropertyData  DataDocumentoProperty = RegisterProperty("DataDocumento", typeof(Nullable<DateTime>));
		
		
         public static readonly PropertyData  CodiceClienteFornitoreProperty = RegisterProperty("CodiceClienteFornitore", typeof(string));
		
		
         /// <summary>
         /// Registered as double, matching GetValue&lt;double&gt; in Pezzi. Changing the type here
         /// means changing the getter too.
         /// </summary>
         public static readonly PropertyData  PezziProperty = RegisterProperty("Pezzi", typeof(double));
		
		
         public static readonly PropertyData  PezziVProperty = RegisterProperty("PezziV", typeof(double));
		
		
         /// <summary>
         /// The double registration for CodiceInternoOrdine, which also sets the precision limit
         /// noted on that property.
         /// </summary>
         public static readonly PropertyData  CodiceInternoOrdineProperty = RegisterProperty("CodiceInternoOrdine", typeof(double));
		
		
         public static readonly PropertyData  TipoDocumentoProperty = RegisterProperty("TipoDocumento", typeof(string));
		
		
         /// <summary>
         /// Int registration; it must agree with GetValue&lt;int&gt; in IDLotto.
         /// </summary>
         public static readonly PropertyData  IDLottoProperty = RegisterProperty("IDLotto", typeof(int));
		
		
         public static readonly PropertyData  MagazzinoProperty = RegisterProperty("Magazzino", typeof(string));
		
		
         public static readonly PropertyData  LottoProProperty = RegisterProperty("LottoPro", typeof(string));
		
		
         public static readonly PropertyData  NumeroProgressivoRigaProperty = RegisterProperty("NumeroProgressivoRiga", typeof(double));
		
		
         /// <summary>
         /// Registered as Nullable&lt;DateTime&gt;, which is what allows DataScadenza to be null.
         /// </summary>
         public static readonly PropertyData  DataScadenzaProperty = RegisterProperty("DataScadenza", typeof(Nullable<DateTime>));
		
		
         public static readonly PropertyData  AutorizzazioneFitoSanitariaProperty = RegisterProperty("AutorizzazioneFitoSanitaria", typeof(string));
		
		
         public static readonly PropertyData  RegioneProperty = RegisterProperty("Regione", typeof(string));
		
		
         public static readonly PropertyData  TipoPassaportoProperty = RegisterProperty("TipoPassaporto", typeof(string));
		
		
         /// <summary>
         /// Last registration. A new property needs a field like this, with the same name string,
         /// plus its wrapper above.
         /// </summary>
         public static readonly PropertyData  DocumentoCommercialeProperty = RegisterProperty("DocumentoCommerciale", typeof(string));
		#endregion
	}
}
