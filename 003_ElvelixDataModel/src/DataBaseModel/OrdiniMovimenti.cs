/*
 * Holds one order-movement row as a Catel model whose values live in the base class's property
 * store rather than in backing fields. Each public property reads and writes through GetValue and
 * SetValue with a static PropertyData handle, and the class registers that handle once by name and
 * type. The handle's name and type must agree with the property that uses it. The class can be
 * binary-serialized through its protected constructor, and its two validation overrides add no
 * results of their own. No property is computed from another here, so any relation between
 * quantities, prices and discounts is kept by the code that fills the object.
 */
using Catel.Data;

namespace Elvelix.DataModel.DataBaseModel
{
	/// <summary>
	/// The attribute and the protected constructor below work as a pair that lets the binary
	/// formatter rebuild instances, and dropping either one breaks round-tripping of rows.
	/// </summary>
	[System.Serializable]
	public class OrdiniMovimenti: ModelBase
	{
		/// <summary>
		/// Public and parameterless so callers can create an empty row; all state setup is left to
		/// the base constructor.
		/// </summary>
		public OrdiniMovimenti()
		{
		}

		/// <summary>
		/// Deserialization entry point: the base constructor reads the stored values from info, so
		/// nothing is restored here. It must keep exactly this signature to be found during
		/// deserialization.
		/// </summary>
		protected OrdiniMovimenti(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
			: base(info, context)
		{
		}

		#region Properties
		/// <summary>
		/// Row key held as int, whereas IDMovimento and CodiceInternoOrdine are held as double.
		/// </summary>
		public int IDOrdineMovimento
		{
			// The type argument must match the type IDOrdineMovimentoProperty was registered with,
			// or the read fails at run time; the same rule holds for every getter below.
			get { return GetValue<int>(IDOrdineMovimentoProperty); }
			// Writing through SetValue rather than a field is what lets the base class raise
			// change notification and track edits for this and every other property.
			set { SetValue(IDOrdineMovimentoProperty, value); }
		}

		/// <summary>
		/// Nullable, so an unset date reads back as null rather than DateTime.MinValue, and readers
		/// must handle that case.
		/// </summary>
		public System.DateTime? Data
		{
			get { return GetValue<System.DateTime?>(DataProperty); }
			set { SetValue(DataProperty, value); }
		}

		/// <summary>
		/// Numero and NumeroAlfa are stored independently, and nothing in this class keeps them in
		/// step.
		/// </summary>
		public int Numero
		{
			get { return GetValue<int>(NumeroProperty); }
			set { SetValue(NumeroProperty, value); }
		}

		public string NumeroAlfa
		{
			get { return GetValue<string>(NumeroAlfaProperty); }
			set { SetValue(NumeroAlfaProperty, value); }
		}

		public string Magazzino
		{
			get { return GetValue<string>(MagazzinoProperty); }
			set { SetValue(MagazzinoProperty, value); }
		}

		public string CodiceInternoArticolo
		{
			get { return GetValue<string>(CodiceInternoArticoloProperty); }
			set { SetValue(CodiceInternoArticoloProperty, value); }
		}

		public string UnitaMisura
		{
			get { return GetValue<string>(UnitaMisuraProperty); }
			set { SetValue(UnitaMisuraProperty, value); }
		}

		/// <summary>
		/// Quantities are double, so fractional values are accepted, and nothing in this class
		/// rounds them or limits their sign.
		/// </summary>
		public double QuantitaPedane
		{
			get { return GetValue<double>(QuantitaPedaneProperty); }
			set { SetValue(QuantitaPedaneProperty, value); }
		}

		public double QuantitaCartoni
		{
			get { return GetValue<double>(QuantitaCartoniProperty); }
			set { SetValue(QuantitaCartoniProperty, value); }
		}

		/// <summary>
		/// The only per-unit count stored as int, while CartoniXStrato and PezziXCartoni are
		/// double, so any product of them mixes int and double arithmetic.
		/// </summary>
		public int CartoniXPedane
		{
			get { return GetValue<int>(CartoniXPedaneProperty); }
			set { SetValue(CartoniXPedaneProperty, value); }
		}

		public double QuantitaStrati
		{
			get { return GetValue<double>(QuantitaStratiProperty); }
			set { SetValue(QuantitaStratiProperty, value); }
		}

		public double CartoniXStrato
		{
			get { return GetValue<double>(CartoniXStratoProperty); }
			set { SetValue(CartoniXStratoProperty, value); }
		}

		public double QuantitaPezzi
		{
			get { return GetValue<double>(QuantitaPezziProperty); }
			set { SetValue(QuantitaPezziProperty, value); }
		}

		public double PezziXCartoni
		{
			get { return GetValue<double>(PezziXCartoniProperty); }
			set { SetValue(PezziXCartoniProperty, value); }
		}

		public double Prezzo
		{
			get { return GetValue<double>(PrezzoProperty); }
			set { SetValue(PrezzoProperty, value); }
		}

		/// <summary>
		/// The five discount slots are separate doubles, and this class never combines them into
		/// PrezzoNetto or ImportoSconto, so whatever writes the row must keep those figures
		/// consistent.
		/// </summary>
		public double Sconto1
		{
			get { return GetValue<double>(Sconto1Property); }
			set { SetValue(Sconto1Property, value); }
		}

		public double Sconto2
		{
			get { return GetValue<double>(Sconto2Property); }
			set { SetValue(Sconto2Property, value); }
		}

		public double Sconto3
		{
			get { return GetValue<double>(Sconto3Property); }
			set { SetValue(Sconto3Property, value); }
		}

		public double Sconto4
		{
			get { return GetValue<double>(Sconto4Property); }
			set { SetValue(Sconto4Property, value); }
		}

		public double Sconto5
		{
			get { return GetValue<double>(Sconto5Property); }
			set { SetValue(Sconto5Property, value); }
		}

		public string TipoUltimoSconto
		{
			get { return GetValue<string>(TipoUltimoScontoProperty); }
			set { SetValue(TipoUltimoScontoProperty, value); }
		}

		public double QuantitaImpegnoMinimo
		{
			get { return GetValue<double>(QuantitaImpegnoMinimoProperty); }
			set { SetValue(QuantitaImpegnoMinimoProperty, value); }
		}

		public double QuantitaSconto
		{
			get { return GetValue<double>(QuantitaScontoProperty); }
			set { SetValue(QuantitaScontoProperty, value); }
		}

		public double ImportoSconto
		{
			get { return GetValue<double>(ImportoScontoProperty); }
			set { SetValue(ImportoScontoProperty, value); }
		}

		public double PrezzoNetto
		{
			get { return GetValue<double>(PrezzoNettoProperty); }
			set { SetValue(PrezzoNettoProperty, value); }
		}

		public string CodiceIva
		{
			get { return GetValue<string>(CodiceIvaProperty); }
			set { SetValue(CodiceIvaProperty, value); }
		}

		public string TipoProvvigione
		{
			get { return GetValue<string>(TipoProvvigioneProperty); }
			set { SetValue(TipoProvvigioneProperty, value); }
		}

		/// <summary>
		/// Stored as int, so it holds only whole numbers, and a caller with a double value must
		/// convert it explicitly before assigning.
		/// </summary>
		public int Provviggione
		{
			get { return GetValue<int>(ProvviggioneProperty); }
			set { SetValue(ProvviggioneProperty, value); }
		}

		public double QuantitaConsegnata
		{
			get { return GetValue<double>(QuantitaConsegnataProperty); }
			set { SetValue(QuantitaConsegnataProperty, value); }
		}

		public double QuantitaNonConsegnata
		{
			get { return GetValue<double>(QuantitaNonConsegnataProperty); }
			set { SetValue(QuantitaNonConsegnataProperty, value); }
		}

		public string CodiceAzienda
		{
			get { return GetValue<string>(CodiceAziendaProperty); }
			set { SetValue(CodiceAziendaProperty, value); }
		}

		public double QuantitaTotale
		{
			get { return GetValue<double>(QuantitaTotaleProperty); }
			set { SetValue(QuantitaTotaleProperty, value); }
		}

		/// <summary>
		/// Held as double although it is named as a code, so it is exact only for whole numbers up
		/// to 2^53 (9,007,199,254,740,992); for example, 2^53 + 1 reads back as 2^53.
		/// </summary>
		public double CodiceInternoOrdine
		{
			get { return GetValue<double>(CodiceInternoOrdineProperty); }
			set { SetValue(CodiceInternoOrdineProperty, value); }
		}

		public double QuantitaDaEvadere
		{
			get { return GetValue<double>(QuantitaDaEvadereProperty); }
			set { SetValue(QuantitaDaEvadereProperty, value); }
		}

		/// <summary>
		/// Also held as double, with the same 2^53 limit on exact whole-number identifiers.
		/// </summary>
		public double IDMovimento
		{
			get { return GetValue<double>(IDMovimentoProperty); }
			set { SetValue(IDMovimentoProperty, value); }
		}

		/// <summary>
		/// The 01 and 02 quantity and price pairs are independent values, and this class does not
		/// tie them to Magazzino.
		/// </summary>
		public double QuantitaMag01
		{
			get { return GetValue<double>(QuantitaMag01Property); }
			set { SetValue(QuantitaMag01Property, value); }
		}

		public double Prezzo01
		{
			get { return GetValue<double>(Prezzo01Property); }
			set { SetValue(Prezzo01Property, value); }
		}

		public double QuantitaMag02
		{
			get { return GetValue<double>(QuantitaMag02Property); }
			set { SetValue(QuantitaMag02Property, value); }
		}

		public double Prezzo02
		{
			get { return GetValue<double>(Prezzo02Property); }
			set { SetValue(Prezzo02Property, value); }
		}

		public string Descrizione
		{
			get { return GetValue<string>(DescrizioneProperty); }
			set { SetValue(DescrizioneProperty, value); }
		}

		public string Tracciabilita
		{
			get { return GetValue<string>(TracciabilitaProperty); }
			set { SetValue(TracciabilitaProperty, value); }
		}

		public string Centro
		{
			get { return GetValue<string>(CentroProperty); }
			set { SetValue(CentroProperty, value); }
		}

		public string TipoMovimento
		{
			get { return GetValue<string>(TipoMovimentoProperty); }
			set { SetValue(TipoMovimentoProperty, value); }
		}

		public string RiferimentoLotto
		{
			get { return GetValue<string>(RiferimentoLottoProperty); }
			set { SetValue(RiferimentoLottoProperty, value); }
		}

		public string CausaleRiga
		{
			get { return GetValue<string>(CausaleRigaProperty); }
			set { SetValue(CausaleRigaProperty, value); }
		}

		public string CausaleAnnRiga
		{
			get { return GetValue<string>(CausaleAnnRigaProperty); }
			set { SetValue(CausaleAnnRigaProperty, value); }
		}

		public double CoefficentePeso
		{
			get { return GetValue<double>(CoefficentePesoProperty); }
			set { SetValue(CoefficentePesoProperty, value); }
		}
		#endregion

		#region Property definitions

		/// <summary>
		/// Each registration binds a name to a type once for the class. The name string must match
		/// the CLR property name exactly, because the base class uses it for change notification
		/// and serialization, so renaming a property without changing its string breaks that link.
		/// </summary>
		public static readonly PropertyData IDOrdineMovimentoProperty = RegisterProperty("IDOrdineMovimento", typeof (int));
		/// <summary>
		/// Registered as DateTime? to match the nullable getter and setter of Data.
		/// </summary>
		public static readonly PropertyData DataProperty = RegisterProperty("Data", typeof (System.DateTime?));
		public static readonly PropertyData NumeroProperty = RegisterProperty("Numero", typeof (int));
		public static readonly PropertyData NumeroAlfaProperty = RegisterProperty("NumeroAlfa", typeof (string));
		public static readonly PropertyData MagazzinoProperty = RegisterProperty("Magazzino", typeof (string));
		public static readonly PropertyData CodiceInternoArticoloProperty = RegisterProperty("CodiceInternoArticolo", typeof (string));
		public static readonly PropertyData UnitaMisuraProperty = RegisterProperty("UnitaMisura", typeof (string));
		public static readonly PropertyData QuantitaPedaneProperty = RegisterProperty("QuantitaPedane", typeof (double));
		public static readonly PropertyData QuantitaCartoniProperty = RegisterProperty("QuantitaCartoni", typeof (double));
		/// <summary>
		/// Registered as int to match CartoniXPedane, unlike the neighbouring per-unit counts,
		/// which are registered as double.
		/// </summary>
		public static readonly PropertyData CartoniXPedaneProperty = RegisterProperty("CartoniXPedane", typeof (int));
		public static readonly PropertyData QuantitaStratiProperty = RegisterProperty("QuantitaStrati", typeof (double));
		public static readonly PropertyData CartoniXStratoProperty = RegisterProperty("CartoniXStrato", typeof (double));
		public static readonly PropertyData QuantitaPezziProperty = RegisterProperty("QuantitaPezzi", typeof (double));
		public static readonly PropertyData PezziXCartoniProperty = RegisterProperty("PezziXCartoni", typeof (double));
		public static readonly PropertyData PrezzoProperty = RegisterProperty("Prezzo", typeof (double));
		public static readonly PropertyData Sconto1Property = RegisterProperty("Sconto1", typeof (double));
		public static readonly PropertyData Sconto2Property = RegisterProperty("Sconto2", typeof (double));
		public static readonly PropertyData Sconto3Property = RegisterProperty("Sconto3", typeof (double));
		public static readonly PropertyData Sconto4Property = RegisterProperty("Sconto4", typeof (double));
		public static readonly PropertyData Sconto5Property = RegisterProperty("Sconto5", typeof (double));
		public static readonly PropertyData TipoUltimoScontoProperty = RegisterProperty("TipoUltimoSconto", typeof (string));
		public static readonly PropertyData QuantitaImpegnoMinimoProperty = RegisterProperty("QuantitaImpegnoMinimo", typeof (double));
		public static readonly PropertyData QuantitaScontoProperty = RegisterProperty("QuantitaSconto", typeof (double));
		public static readonly PropertyData ImportoScontoProperty = RegisterProperty("ImportoSconto", typeof (double));
		public static readonly PropertyData PrezzoNettoProperty = RegisterProperty("PrezzoNetto", typeof (double));
		public static readonly PropertyData CodiceIvaProperty = RegisterProperty("CodiceIva", typeof (string));
		public static readonly PropertyData TipoProvvigioneProperty = RegisterProperty("TipoProvvigione", typeof (string));
		/// <summary>
		/// The string repeats the property's spelling letter for letter, so correcting one without
		/// the other breaks the link.
		/// </summary>
		public static readonly PropertyData ProvviggioneProperty = RegisterProperty("Provviggione", typeof (int));
		public static readonly PropertyData QuantitaConsegnataProperty = RegisterProperty("QuantitaConsegnata", typeof (double));
		public static readonly PropertyData QuantitaNonConsegnataProperty = RegisterProperty("QuantitaNonConsegnata", typeof (double));
		public static readonly PropertyData CodiceAziendaProperty = RegisterProperty("CodiceAzienda", typeof (string));
		public static readonly PropertyData QuantitaTotaleProperty = RegisterProperty("QuantitaTotale", typeof (double));
		/// <summary>
		/// Registered as double to match GetValue&lt;double&gt; in the getter; moving to an integer
		/// type means changing both places as well as any data already serialized as double.
		/// </summary>
		public static readonly PropertyData CodiceInternoOrdineProperty = RegisterProperty("CodiceInternoOrdine", typeof (double));
		public static readonly PropertyData QuantitaDaEvadereProperty = RegisterProperty("QuantitaDaEvadere", typeof (double));
		/// <summary>
		/// Must stay in step with the double getter and setter of IDMovimento for the same reason.
		/// </summary>
		public static readonly PropertyData IDMovimentoProperty = RegisterProperty("IDMovimento", typeof (double));
		public static readonly PropertyData QuantitaMag01Property = RegisterProperty("QuantitaMag01", typeof (double));
		public static readonly PropertyData Prezzo01Property = RegisterProperty("Prezzo01", typeof (double));
		public static readonly PropertyData QuantitaMag02Property = RegisterProperty("QuantitaMag02", typeof (double));
		public static readonly PropertyData Prezzo02Property = RegisterProperty("Prezzo02", typeof (double));
		public static readonly PropertyData DescrizioneProperty = RegisterProperty("Descrizione", typeof (string));
		public static readonly PropertyData TracciabilitaProperty = RegisterProperty("Tracciabilita", typeof (string));
		public static readonly PropertyData CentroProperty = RegisterProperty("Centro", typeof (string));
		public static readonly PropertyData TipoMovimentoProperty = RegisterProperty("TipoMovimento", typeof (string));
		public static readonly PropertyData RiferimentoLottoProperty = RegisterProperty("RiferimentoLotto", typeof (string));
		public static readonly PropertyData CausaleRigaProperty = RegisterProperty("CausaleRiga", typeof (string));
		public static readonly PropertyData CausaleAnnRigaProperty = RegisterProperty("CausaleAnnRiga", typeof (string));
		/// <summary>
		/// Last registration of the class; a new property needs both a line like this and a wrapper
		/// like those above, with matching name and type.
		/// </summary>
		public static readonly PropertyData CoefficentePesoProperty = RegisterProperty("CoefficentePeso", typeof (double));
		#endregion

		#region Business logic
		/// <summary>
		/// Leaves validationResults untouched, so field validation of this model yields no errors
		/// or warnings.
		/// </summary>
		protected override void ValidateFields(System.Collections.Generic.List<IFieldValidationResult> validationResults)
		{
			
		}

		/// <summary>
		/// Also leaves the list as received, so rules spanning several properties, such as the
		/// discount fields against PrezzoNetto, are not checked by this class.
		/// </summary>
		protected override void ValidateBusinessRules(System.Collections.Generic.List<IBusinessRuleValidationResult> validationResults)
		{
			
		}
		#endregion
	}
}
