/*
 * Holds the values of one document record as a Catel ModelBase, with codes, dates, supplier
 * delivery-note and invoice references, charges, five discount slots, totals and a reference id.
 * Each public property is backed by a static PropertyData registered once per type, and its getter
 * and setter go through Catel's GetValue and SetValue. The values therefore live in the base
 * class's property store, which also handles change notification. CodiceAzienda, CodiceOrdine and
 * Data carry the Key attribute, so they form a composite key for any consumer that reads data
 * annotations. The class has no behaviour of its own: both validation overrides are empty and
 * deserialization is delegated to ModelBase.
 */
namespace Elvelix.DataModel.DataBaseModel
{
	using System;
	using System.Collections.Generic;
	using System.Runtime.Serialization;
	using Catel.Data;

	/// <summary>
	/// The Serializable attribute works together with the protected constructor below, so the type
	/// can take part in runtime serialization through the ModelBase serialization path.
	/// </summary>
	[System.Serializable]
	public class ImpegniTestate : ModelBase
	{
		/// <summary>
		/// Sets no property, so a new instance starts with every value at its registered default
		/// and is filled in one setter call at a time.
		/// </summary>
		public ImpegniTestate() { }

		/// <summary>
		/// The deserialization constructor passes the SerializationInfo straight to ModelBase,
		/// which restores the property store. Removing it breaks deserialization through the
		/// ISerializable path.
		/// </summary>
		protected ImpegniTestate(SerializationInfo info, StreamingContext context) : base(info, context) { }

		#region CodiceAzienda
		/// <summary>
		/// The string given here is the name Catel uses for the property in its store and in change
		/// notifications, so it must be renamed together with the CLR property. The third argument
		/// null is the default value.
		/// </summary>
		public static readonly PropertyData CodiceAziendaProperty = RegisterProperty("CodiceAzienda", typeof(string), null, null);
		/// <summary>
		/// First of three members marked Key. CodiceAzienda, CodiceOrdine and Data together
		/// identify a record, so changing any of them on a saved instance points it at a different
		/// key.
		/// </summary>
		[System.ComponentModel.DataAnnotations.Key]
		public string CodiceAzienda
		{
			get { return GetValue<string>(CodiceAziendaProperty); }
				// Writes go through SetValue instead of a backing field, so Catel can raise
				// PropertyChanged and track that the model was modified. Assigning a private field
				// would bypass both.
				set { SetValue(CodiceAziendaProperty, value); }
		}
		#endregion

		#region CodiceOrdine
		/// <summary>
		/// Second part of the composite key. It is a non-nullable Int32, unlike the nullable Data
		/// key that follows.
		/// </summary>
		public static readonly PropertyData CodiceOrdineProperty = RegisterProperty("CodiceOrdine", typeof(Int32), null, null);
		[System.ComponentModel.DataAnnotations.Key]
		public Int32 CodiceOrdine
		{
			get { return GetValue<Int32>(CodiceOrdineProperty); }
				set { SetValue(CodiceOrdineProperty, value); }
		}
		#endregion

		#region Data
		public static readonly PropertyData DataProperty = RegisterProperty("Data", typeof(DateTime?), null, null);
		/// <summary>
		/// Third key member, typed DateTime? so it accepts null even though it is part of the key.
		/// Nothing in this class forces a date to be set before the record is used.
		/// </summary>
		[System.ComponentModel.DataAnnotations.Key]
		public DateTime? Data
		{
			get { return GetValue<DateTime?>(DataProperty); }
				set { SetValue(DataProperty, value); }
		}
		#endregion

		#region Numero
		public static readonly PropertyData NumeroProperty = RegisterProperty("Numero", typeof(Int32), null, null);
		/// <summary>
		/// Numero and NumeroAlfa are stored as two independent properties. Nothing here builds a
		/// combined document number from them.
		/// </summary>
		public Int32 Numero
		{
			get { return GetValue<Int32>(NumeroProperty); }
				set { SetValue(NumeroProperty, value); }
		}
		#endregion

		#region NumeroAlfa
		public static readonly PropertyData NumeroAlfaProperty = RegisterProperty("NumeroAlfa", typeof(string), null, null);
		public string NumeroAlfa
		{
			get { return GetValue<string>(NumeroAlfaProperty); }
				set { SetValue(NumeroAlfaProperty, value); }
		}
		#endregion

		#region Acconto
		public static readonly PropertyData AccontoProperty = RegisterProperty("Acconto", typeof(Double), null, null);
		/// <summary>
		/// Acconto and the charge properties below are Double values. Amounts such as 0.1 + 0.2
		/// therefore carry binary rounding, and any comparison or sum done by callers sees that.
		/// </summary>
		public Double Acconto
		{
			get { return GetValue<Double>(AccontoProperty); }
				set { SetValue(AccontoProperty, value); }
		}
		#endregion

		#region SpeseTrasporto
		public static readonly PropertyData SpeseTrasportoProperty = RegisterProperty("SpeseTrasporto", typeof(Double), null, null);
		public Double SpeseTrasporto
		{
			get { return GetValue<Double>(SpeseTrasportoProperty); }
				set { SetValue(SpeseTrasportoProperty, value); }
		}
		#endregion

		#region SpeseTrasportoPercentuale
		public static readonly PropertyData SpeseTrasportoPercentualeProperty = RegisterProperty("SpeseTrasportoPercentuale", typeof(Int32), null, null);
		/// <summary>
		/// An Int32 percentage, so only whole percentages fit. A value such as 7.5 cannot be stored
		/// here, and 7 or 8 must be chosen instead.
		/// </summary>
		public Int32 SpeseTrasportoPercentuale
		{
			get { return GetValue<Int32>(SpeseTrasportoPercentualeProperty); }
				set { SetValue(SpeseTrasportoPercentualeProperty, value); }
		}
		#endregion

		#region SpeseAccessorie
		public static readonly PropertyData SpeseAccessorieProperty = RegisterProperty("SpeseAccessorie", typeof(Double), null, null);
		public Double SpeseAccessorie
		{
			get { return GetValue<Double>(SpeseAccessorieProperty); }
				set { SetValue(SpeseAccessorieProperty, value); }
		}
		#endregion

		#region SpeseIncasso
		public static readonly PropertyData SpeseIncassoProperty = RegisterProperty("SpeseIncasso", typeof(Double), null, null);
		public Double SpeseIncasso
		{
			get { return GetValue<Double>(SpeseIncassoProperty); }
				set { SetValue(SpeseIncassoProperty, value); }
		}
		#endregion

		#region SpeseArt15
		public static readonly PropertyData SpeseArt15Property = RegisterProperty("SpeseArt15", typeof(Double), null, null);
		public Double SpeseArt15
		{
			get { return GetValue<Double>(SpeseArt15Property); }
				set { SetValue(SpeseArt15Property, value); }
		}
		#endregion

		#region Sconto1
		public static readonly PropertyData Sconto1Property = RegisterProperty("Sconto1", typeof(Double), null, null);
		/// <summary>
		/// First of five independent discount slots, Sconto1 to Sconto5. This class only stores
		/// them and never combines them into a net amount or updates any total when they change.
		/// </summary>
		public Double Sconto1
		{
			get { return GetValue<Double>(Sconto1Property); }
				set { SetValue(Sconto1Property, value); }
		}
		#endregion

		#region Sconto2
		public static readonly PropertyData Sconto2Property = RegisterProperty("Sconto2", typeof(Double), null, null);
		public Double Sconto2
		{
			get { return GetValue<Double>(Sconto2Property); }
				set { SetValue(Sconto2Property, value); }
		}
		#endregion

		#region Sconto3
		public static readonly PropertyData Sconto3Property = RegisterProperty("Sconto3", typeof(Double), null, null);
		public Double Sconto3
		{
			get { return GetValue<Double>(Sconto3Property); }
				set { SetValue(Sconto3Property, value); }
		}
		#endregion

		#region Sconto4
		public static readonly PropertyData Sconto4Property = RegisterProperty("Sconto4", typeof(Double), null, null);
		public Double Sconto4
		{
			get { return GetValue<Double>(Sconto4Property); }
				set { SetValue(Sconto4Property, value); }
		}
		#endregion

		#region Sconto5
		public static readonly PropertyData Sconto5Property = RegisterProperty("Sconto5", typeof(Double), null, null);
		public Double Sconto5
		{
			get { return GetValue<Double>(Sconto5Property); }
				set { SetValue(Sconto5Property, value); }
		}
		#endregion

		#region CodiceClienteFornitore
		public static readonly PropertyData CodiceClienteFornitoreProperty = RegisterProperty("CodiceClienteFornitore", typeof(string), null, null);
		/// <summary>
		/// Kept apart from CodiceFornitore further down. The two string codes are never
		/// synchronised here, so setting one leaves the other unchanged.
		/// </summary>
		public string CodiceClienteFornitore
		{
			get { return GetValue<string>(CodiceClienteFornitoreProperty); }
				set { SetValue(CodiceClienteFornitoreProperty, value); }
		}
		#endregion

		#region RagioneSocialeFornitore
		public static readonly PropertyData RagioneSocialeFornitoreProperty = RegisterProperty("RagioneSocialeFornitore", typeof(string), null, null);
		public string RagioneSocialeFornitore
		{
			get { return GetValue<string>(RagioneSocialeFornitoreProperty); }
				set { SetValue(RagioneSocialeFornitoreProperty, value); }
		}
		#endregion

		#region NumeroBollaFornitore
		public static readonly PropertyData NumeroBollaFornitoreProperty = RegisterProperty("NumeroBollaFornitore", typeof(Int32), null, null);
		/// <summary>
		/// The supplier delivery note is split into a numeric part, an alphanumeric part in
		/// AlfaBollaFornitore and a date in DataBollaFornitore. Each is set separately.
		/// </summary>
		public Int32 NumeroBollaFornitore
		{
			get { return GetValue<Int32>(NumeroBollaFornitoreProperty); }
				set { SetValue(NumeroBollaFornitoreProperty, value); }
		}
		#endregion

		#region AlfaBollaFornitore
		public static readonly PropertyData AlfaBollaFornitoreProperty = RegisterProperty("AlfaBollaFornitore", typeof(string), null, null);
		public string AlfaBollaFornitore
		{
			get { return GetValue<string>(AlfaBollaFornitoreProperty); }
				set { SetValue(AlfaBollaFornitoreProperty, value); }
		}
		#endregion

		#region DataBollaFornitore
		public static readonly PropertyData DataBollaFornitoreProperty = RegisterProperty("DataBollaFornitore", typeof(DateTime?), null, null);
		public DateTime? DataBollaFornitore
		{
			get { return GetValue<DateTime?>(DataBollaFornitoreProperty); }
				set { SetValue(DataBollaFornitoreProperty, value); }
		}
		#endregion

		#region AlfaFatturaFornitore
		public static readonly PropertyData AlfaFatturaFornitoreProperty = RegisterProperty("AlfaFatturaFornitore", typeof(string), null, null);
		public string AlfaFatturaFornitore
		{
			get { return GetValue<string>(AlfaFatturaFornitoreProperty); }
				set { SetValue(AlfaFatturaFornitoreProperty, value); }
		}
		#endregion

		#region DataConsegna
		public static readonly PropertyData DataConsegnaProperty = RegisterProperty("DataConsegna", typeof(DateTime?), null, null);
		public DateTime? DataConsegna
		{
			get { return GetValue<DateTime?>(DataConsegnaProperty); }
				set { SetValue(DataConsegnaProperty, value); }
		}
		#endregion

		#region DataPrevistaConsegna
		public static readonly PropertyData DataPrevistaConsegnaProperty = RegisterProperty("DataPrevistaConsegna", typeof(DateTime?), null, null);
		public DateTime? DataPrevistaConsegna
		{
			get { return GetValue<DateTime?>(DataPrevistaConsegnaProperty); }
				set { SetValue(DataPrevistaConsegnaProperty, value); }
		}
		#endregion

		#region TotaleFattura
		public static readonly PropertyData TotaleFatturaProperty = RegisterProperty("TotaleFattura", typeof(Double), null, null);
		/// <summary>
		/// TotaleFattura, TotaleIva, TotaleR and TotaleN are stored values, not computed
		/// properties. Changing charges or discounts does not recalculate them, so whoever edits
		/// those inputs must also set the totals.
		/// </summary>
		public Double TotaleFattura
		{
			get { return GetValue<Double>(TotaleFatturaProperty); }
				set { SetValue(TotaleFatturaProperty, value); }
		}
		#endregion

		#region TotaleIva
		public static readonly PropertyData TotaleIvaProperty = RegisterProperty("TotaleIva", typeof(Double), null, null);
		public Double TotaleIva
		{
			get { return GetValue<Double>(TotaleIvaProperty); }
				set { SetValue(TotaleIvaProperty, value); }
		}
		#endregion

		#region TotaleR
		public static readonly PropertyData TotaleRProperty = RegisterProperty("TotaleR", typeof(Double), null, null);
		public Double TotaleR
		{
			get { return GetValue<Double>(TotaleRProperty); }
				set { SetValue(TotaleRProperty, value); }
		}
		#endregion

		#region TotaleN
		public static readonly PropertyData TotaleNProperty = RegisterProperty("TotaleN", typeof(Double), null, null);
		public Double TotaleN
		{
			get { return GetValue<Double>(TotaleNProperty); }
				set { SetValue(TotaleNProperty, value); }
		}
		#endregion

		#region Peso
		public static readonly PropertyData PesoProperty = RegisterProperty("Peso", typeof(Double), null, null);
		public Double Peso
		{
			get { return GetValue<Double>(PesoProperty); }
				set { SetValue(PesoProperty, value); }
		}
		#endregion

		#region DataFattura
		public static readonly PropertyData DataFatturaProperty = RegisterProperty("DataFattura", typeof(DateTime?), null, null);
		public DateTime? DataFattura
		{
			get { return GetValue<DateTime?>(DataFatturaProperty); }
				set { SetValue(DataFatturaProperty, value); }
		}
		#endregion

		#region DataInizioPagamento
		public static readonly PropertyData DataInizioPagamentoProperty = RegisterProperty("DataInizioPagamento", typeof(DateTime?), null, null);
		public DateTime? DataInizioPagamento
		{
			get { return GetValue<DateTime?>(DataInizioPagamentoProperty); }
				set { SetValue(DataInizioPagamentoProperty, value); }
		}
		#endregion

		#region NumeroFatturaFornitore
		/// <summary>
		/// The field is named NumeroFatturaProperty while the registered name and the CLR property
		/// are NumeroFatturaFornitore. A search for NumeroFatturaFornitoreProperty will not find
		/// this registration.
		/// </summary>
		public static readonly PropertyData NumeroFatturaProperty = RegisterProperty("NumeroFatturaFornitore", typeof(Int32), null, null);
		public Int32 NumeroFatturaFornitore
		{
			get { return GetValue<Int32>(NumeroFatturaProperty); }
				set { SetValue(NumeroFatturaProperty, value); }
		}
		#endregion

		#region Inevaso
		public static readonly PropertyData InevasoProperty = RegisterProperty("Inevaso", typeof(string), null, null);
		/// <summary>
		/// A string rather than a bool, so which values mean what is left to the code that reads
		/// and writes it. AnnullaInevaso and Trasmesso follow the same string form.
		/// </summary>
		public string Inevaso
		{
			get { return GetValue<string>(InevasoProperty); }
				set { SetValue(InevasoProperty, value); }
		}
		#endregion

		#region Prenotazione
		public static readonly PropertyData PrenotazioneProperty = RegisterProperty("Prenotazione", typeof(bool), null, null);
		/// <summary>
		/// Unlike the string flags around it, this is a real bool.
		/// </summary>
		public bool Prenotazione
		{
			get { return GetValue<bool>(PrenotazioneProperty); }
				set { SetValue(PrenotazioneProperty, value); }
		}
		#endregion

		#region Trasmesso
		public static readonly PropertyData TrasmessoProperty = RegisterProperty("Trasmesso", typeof(string), null, null);
		public string Trasmesso
		{
			get { return GetValue<string>(TrasmessoProperty); }
				set { SetValue(TrasmessoProperty, value); }
		}
		#endregion

		#region Note
		public static readonly PropertyData NoteProperty = RegisterProperty("Note", typeof(string), null, null);
		public string Note
		{
			get { return GetValue<string>(NoteProperty); }
				set { SetValue(NoteProperty, value); }
		}
		#endregion

		#region CodicePagamento
		public static readonly PropertyData CodicePagamentoProperty = RegisterProperty("CodicePagamento", typeof(string), null, null);
		public string CodicePagamento
		{
			get { return GetValue<string>(CodicePagamentoProperty); }
				set { SetValue(CodicePagamentoProperty, value); }
		}
		#endregion

		#region CodiceSpedizione
		public static readonly PropertyData CodiceSpedizioneProperty = RegisterProperty("CodiceSpedizione", typeof(string), null, null);
		public string CodiceSpedizione
		{
			get { return GetValue<string>(CodiceSpedizioneProperty); }
				set { SetValue(CodiceSpedizioneProperty, value); }
		}
		#endregion

		#region CodiceListino
		public static readonly PropertyData CodiceListinoProperty = RegisterProperty("CodiceListino", typeof(string), null, null);
		public string CodiceListino
		{
			get { return GetValue<string>(CodiceListinoProperty); }
				set { SetValue(CodiceListinoProperty, value); }
		}
		#endregion

		#region CodiceDestinazione
		public static readonly PropertyData CodiceDestinazioneProperty = RegisterProperty("CodiceDestinazione", typeof(Int32), null, null);
		public Int32 CodiceDestinazione
		{
			get { return GetValue<Int32>(CodiceDestinazioneProperty); }
				set { SetValue(CodiceDestinazioneProperty, value); }
		}
		#endregion

		#region CodiceCausale
		public static readonly PropertyData CodiceCausaleProperty = RegisterProperty("CodiceCausale", typeof(string), null, null);
		public string CodiceCausale
		{
			get { return GetValue<string>(CodiceCausaleProperty); }
				set { SetValue(CodiceCausaleProperty, value); }
		}
		#endregion

		#region CodiceAgente
		public static readonly PropertyData CodiceAgenteProperty = RegisterProperty("CodiceAgente", typeof(string), null, null);
		public string CodiceAgente
		{
			get { return GetValue<string>(CodiceAgenteProperty); }
				set { SetValue(CodiceAgenteProperty, value); }
		}
		#endregion

		#region CodiceEsIva
		public static readonly PropertyData CodiceEsIvaProperty = RegisterProperty("CodiceEsIva", typeof(string), null, null);
		public string CodiceEsIva
		{
			get { return GetValue<string>(CodiceEsIvaProperty); }
				set { SetValue(CodiceEsIvaProperty, value); }
		}
		#endregion

		#region Porto
		public static readonly PropertyData PortoProperty = RegisterProperty("Porto", typeof(string), null, null);
		public string Porto
		{
			get { return GetValue<string>(PortoProperty); }
				set { SetValue(PortoProperty, value); }
		}
		#endregion

		#region AspettoBeni
		public static readonly PropertyData AspettoBeniProperty = RegisterProperty("AspettoBeni", typeof(string), null, null);
		public string AspettoBeni
		{
			get { return GetValue<string>(AspettoBeniProperty); }
				set { SetValue(AspettoBeniProperty, value); }
		}
		#endregion

		#region DataOraTrasporto
		public static readonly PropertyData DataOraTrasportoProperty = RegisterProperty("DataOraTrasporto", typeof(string), null, null);
		/// <summary>
		/// Held as a string, not a DateTime, so no date or time parsing or validation happens here.
		/// Callers must format and parse it themselves.
		/// </summary>
		public string DataOraTrasporto
		{
			get { return GetValue<string>(DataOraTrasportoProperty); }
				set { SetValue(DataOraTrasportoProperty, value); }
		}
		#endregion

		#region NumeroRicevuta
		public static readonly PropertyData NumeroRicevutaProperty = RegisterProperty("NumeroRicevuta", typeof(Double), null, null);
		/// <summary>
		/// The receipt number is a Double while other document numbers here are Int32. Conversions
		/// to or from integer numbers must allow for fractional or very large values.
		/// </summary>
		public Double NumeroRicevuta
		{
			get { return GetValue<Double>(NumeroRicevutaProperty); }
				set { SetValue(NumeroRicevutaProperty, value); }
		}
		#endregion

		#region AlfaRicevuta
		public static readonly PropertyData AlfaRicevutaProperty = RegisterProperty("AlfaRicevuta", typeof(string), null, null);
		public string AlfaRicevuta
		{
			get { return GetValue<string>(AlfaRicevutaProperty); }
				set { SetValue(AlfaRicevutaProperty, value); }
		}
		#endregion

		#region DataRicevuta
		public static readonly PropertyData DataRicevutaProperty = RegisterProperty("DataRicevuta", typeof(DateTime?), null, null);
		public DateTime? DataRicevuta
		{
			get { return GetValue<DateTime?>(DataRicevutaProperty); }
				set { SetValue(DataRicevutaProperty, value); }
		}
		#endregion

		#region NumeroBollaTV
		public static readonly PropertyData NumeroBollaTVProperty = RegisterProperty("NumeroBollaTV", typeof(Double), null, null);
		/// <summary>
		/// Also a Double, paired with the string AlfaTv and the nullable DataTv, in the same
		/// three-part shape as the supplier delivery note.
		/// </summary>
		public Double NumeroBollaTV
		{
			get { return GetValue<Double>(NumeroBollaTVProperty); }
				set { SetValue(NumeroBollaTVProperty, value); }
		}
		#endregion

		#region AlfaTv
		public static readonly PropertyData AlfaTvProperty = RegisterProperty("AlfaTv", typeof(string), null, null);
		public string AlfaTv
		{
			get { return GetValue<string>(AlfaTvProperty); }
				set { SetValue(AlfaTvProperty, value); }
		}
		#endregion

		#region DataTv
		public static readonly PropertyData DataTvProperty = RegisterProperty("DataTv", typeof(DateTime?), null, null);
		public DateTime? DataTv
		{
			get { return GetValue<DateTime?>(DataTvProperty); }
				set { SetValue(DataTvProperty, value); }
		}
		#endregion

		#region CodiceFornitore
		public static readonly PropertyData CodiceFornitoreProperty = RegisterProperty("CodiceFornitore", typeof(string), null, null);
		public string CodiceFornitore
		{
			get { return GetValue<string>(CodiceFornitoreProperty); }
				set { SetValue(CodiceFornitoreProperty, value); }
		}
		#endregion

		#region AnnullaInevaso
		public static readonly PropertyData AnnullaInevasoProperty = RegisterProperty("AnnullaInevaso", typeof(string), null, null);
		public string AnnullaInevaso
		{
			get { return GetValue<string>(AnnullaInevasoProperty); }
				set { SetValue(AnnullaInevasoProperty, value); }
		}
		#endregion

		#region CodiceCausaleCon
		public static readonly PropertyData CodiceCausaleConProperty = RegisterProperty("CodiceCausaleCon", typeof(string), null, null);
		public string CodiceCausaleCon
		{
			get { return GetValue<string>(CodiceCausaleConProperty); }
				set { SetValue(CodiceCausaleConProperty, value); }
		}
		#endregion

		#region TipoDocumento
		public static readonly PropertyData TipoDocumentoProperty = RegisterProperty("TipoDocumento", typeof(string), null, null);
		public string TipoDocumento
		{
			get { return GetValue<string>(TipoDocumentoProperty); }
				set { SetValue(TipoDocumentoProperty, value); }
		}
		#endregion

		#region CausaleAnn
		public static readonly PropertyData CausaleAnnProperty = RegisterProperty("CausaleAnn", typeof(string), null, null);
		public string CausaleAnn
		{
			get { return GetValue<string>(CausaleAnnProperty); }
				set { SetValue(CausaleAnnProperty, value); }
		}
		#endregion

		#region CodiceMagazzino
		public static readonly PropertyData CodiceMagazzinoProperty = RegisterProperty("CodiceMagazzino", typeof(string), null, null);
		public string CodiceMagazzino
		{
			get { return GetValue<string>(CodiceMagazzinoProperty); }
				set { SetValue(CodiceMagazzinoProperty, value); }
		}
		#endregion

		#region CodiceGruppo
		public static readonly PropertyData CodiceGruppoProperty = RegisterProperty("CodiceGruppo", typeof(string), null, null);
		public string CodiceGruppo
		{
			get { return GetValue<string>(CodiceGruppoProperty); }
				set { SetValue(CodiceGruppoProperty, value); }
		}
		#endregion

		#region IDDocumentoRiferimento
		public static readonly PropertyData IDDocumentoRiferimentoProperty = RegisterProperty("IDDocumentoRiferimento", typeof(Int64), null, null);
		/// <summary>
		/// An Int64 reference to another document. Nothing in this class checks that the referenced
		/// record exists.
		/// </summary>
		public Int64 IDDocumentoRiferimento
		{
			get { return GetValue<Int64>(IDDocumentoRiferimentoProperty); }
				set { SetValue(IDDocumentoRiferimentoProperty, value); }
		}
		#endregion

		/// <summary>
		/// Adds no entries to validationResults, so Catel field validation reports no errors from
		/// this model whatever values it holds.
		/// </summary>
		protected override void ValidateFields(List<IFieldValidationResult> validationResults)
		{
		}

		/// <summary>
		/// Also empty, so no business-rule result is produced. A model with inconsistent totals or
		/// discounts still validates as having no errors.
		/// </summary>
		protected override void ValidateBusinessRules(List<IBusinessRuleValidationResult> validationResults)
		{
		}
	}
}
