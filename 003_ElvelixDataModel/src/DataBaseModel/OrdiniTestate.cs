namespace Elvelix.DataModel.DataBaseModel
{
    using System;
    using Catel.Data;

    /// <summary>
    /// OrdiniTestate data model.
    /// </summary>
    [Serializable]
    public class OrdiniTestate : ModelBase
    {
        #region Constructors
        /// <summary>
        /// This constructor is needed because a second constructor is declared, and C# then
        /// generates no parameterless one. Callers that use new OrdiniTestate() would stop
        /// compiling without it. No default values are passed to RegisterProperty anywhere in this
        /// class.
        /// </summary>
        public OrdiniTestate()
		{
		}

		/// <summary>
        /// Initializes a new object from SerializationInfo.
        /// </summary>
        /// <param name="info">SerializationInfo.</param>
        /// <param name="context">StreamingContext.</param>
		protected OrdiniTestate(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        {
        }
        #endregion

        #region Properties
		/// <summary>
		/// Gets or sets the CodiceOrdine value.
		/// </summary>
		public int CodiceOrdine
		{
			// The type argument of GetValue must match the type given to RegisterProperty for the
			// same field, here int against typeof(int). PropertyData carries the type only as a
			// System.Type, so changing one without the other fails when the value is read at run
			// time, not at compile time.
			get { return GetValue<int>(CodiceOrdineProperty); }
			// Every setter goes through Catel's SetValue rather than a backing field, which is how
			// the model takes part in change tracking. The value is stored under the registered
			// PropertyData and change notification uses the registered name. Writing a private
			// field instead would bypass both and leave the value out of serialization.
			set { SetValue(CodiceOrdineProperty, value); }
		}

		/// <summary>
		/// Register the CodiceOrdine property so it is known in the class.
		/// </summary>
		public static readonly PropertyData CodiceOrdineProperty = RegisterProperty("CodiceOrdine", typeof(int));

        /// <summary>
        /// Gets or sets the Data value.
        /// </summary>
        public DateTime? Data
        {
            // Nullable, so null means no date is set. The same holds for every DateTime? property
            // in this class, and code reading them must handle null before using the value.
            get { return GetValue<DateTime?>(DataProperty); }
            set { SetValue(DataProperty, value); }
        }

        /// <summary>
        /// Register the Data property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DataProperty = RegisterProperty("Data", typeof(DateTime?));

		/// <summary>
		/// Gets or sets the Numero value.
		/// </summary>
		public int Numero
		{
			// Numero and CodiceOrdine are separate int values, and neither is generated or checked
			// for uniqueness in this class.
			get { return GetValue<int>(NumeroProperty); }
			set { SetValue(NumeroProperty, value); }
		}

		/// <summary>
		/// Register the Numero property so it is known in the class.
		/// </summary>
		public static readonly PropertyData NumeroProperty = RegisterProperty("Numero", typeof(int));

        /// <summary>
        /// Gets or sets the NumeroAlfa value.
        /// </summary>
        public string NumeroAlfa
        {
            // NumeroAlfa, like the other Alfa fields, is a free string kept alongside a numeric
            // number field. Nothing here ties the two together or checks either one.
            get { return GetValue<string>(NumeroAlfaProperty); }
            set { SetValue(NumeroAlfaProperty, value); }
        }

        /// <summary>
        /// Register the NumeroAlfa property so it is known in the class.
        /// </summary>
        public static readonly PropertyData NumeroAlfaProperty = RegisterProperty("NumeroAlfa", typeof(string));

        /// <summary>
        /// Gets or sets the Acconto value.
        /// </summary>
        public double Acconto
        {
            // Stored as given and not subtracted from TotaleFattura or any other total in this
            // class.
            get { return GetValue<double>(AccontoProperty); }
            set { SetValue(AccontoProperty, value); }
        }

        /// <summary>
        /// Register the Acconto property so it is known in the class.
        /// </summary>
        public static readonly PropertyData AccontoProperty = RegisterProperty("Acconto", typeof(double));

        /// <summary>
        /// Gets or sets the SpeseTrasporto value.
        /// </summary>
        public double SpeseTrasporto
        {
            get { return GetValue<double>(SpeseTrasportoProperty); }
            // SpeseTrasporto and SpeseTrasportoPercentuale are independent stored values; nothing
            // in this class derives one from the other.
            set { SetValue(SpeseTrasportoProperty, value); }
        }

        /// <summary>
        /// Register the SpeseTrasporto property so it is known in the class.
        /// </summary>
        public static readonly PropertyData SpeseTrasportoProperty = RegisterProperty("SpeseTrasporto", typeof(double));

        /// <summary>
        /// Gets or sets the SpeseTrasportoPercentuale value.
        /// </summary>
        public int SpeseTrasportoPercentuale
        {
            // Declared int while SpeseTrasporto is double, so a value such as 2.5 cannot be held
            // here. Assigning a double needs an explicit cast, which truncates 2.5 to 2.
            get { return GetValue<int>(SpeseTrasportoPercentualeProperty); }
            set { SetValue(SpeseTrasportoPercentualeProperty, value); }
        }

        /// <summary>
        /// Register the SpeseTrasportoPercentuale property so it is known in the class.
        /// </summary>
        public static readonly PropertyData SpeseTrasportoPercentualeProperty = RegisterProperty("SpeseTrasportoPercentuale", typeof(int));

        /// <summary>
        /// Gets or sets the SpeseAccessorie value.
        /// </summary>
        public double SpeseAccessorie
        {
            get { return GetValue<double>(SpeseAccessorieProperty); }
            set { SetValue(SpeseAccessorieProperty, value); }
        }

        /// <summary>
        /// Register the SpeseAccessorie property so it is known in the class.
        /// </summary>
        public static readonly PropertyData SpeseAccessorieProperty = RegisterProperty("SpeseAccessorie", typeof(double));

        /// <summary>
        /// Gets or sets the SpeseIncasso value.
        /// </summary>
        public double SpeseIncasso
        {
            get { return GetValue<double>(SpeseIncassoProperty); }
            set { SetValue(SpeseIncassoProperty, value); }
        }

        /// <summary>
        /// Register the SpeseIncasso property so it is known in the class.
        /// </summary>
        public static readonly PropertyData SpeseIncassoProperty = RegisterProperty("SpeseIncasso", typeof(double));

        /// <summary>
        /// Gets or sets the SpeseArt15 value.
        /// </summary>
        public double SpeseArt15
        {
            get { return GetValue<double>(SpeseArt15Property); }
            set { SetValue(SpeseArt15Property, value); }
        }

        /// <summary>
        /// Register the SpeseArt15 property so it is known in the class.
        /// </summary>
        public static readonly PropertyData SpeseArt15Property = RegisterProperty("SpeseArt15", typeof(double));

        /// <summary>
        /// Gets or sets the Sconto1 value.
        /// </summary>
        public double Sconto1
        {
            // No range is enforced because ValidateFields and ValidateBusinessRules add no
            // results, so any double, including a negative one, is stored as given. The same holds
            // for Sconto2 to Sconto5, ScontoEuro and ScFinanz.
            get { return GetValue<double>(Sconto1Property); }
            set { SetValue(Sconto1Property, value); }
        }

        /// <summary>
        /// Register the Sconto1 property so it is known in the class.
        /// </summary>
        public static readonly PropertyData Sconto1Property = RegisterProperty("Sconto1", typeof(double));

        /// <summary>
        /// Gets or sets the Sconto2 value.
        /// </summary>
        public double Sconto2
        {
            get { return GetValue<double>(Sconto2Property); }
            set { SetValue(Sconto2Property, value); }
        }

        /// <summary>
        /// Register the Sconto2 property so it is known in the class.
        /// </summary>
        public static readonly PropertyData Sconto2Property = RegisterProperty("Sconto2", typeof(double));

        /// <summary>
        /// Gets or sets the Sconto3 value.
        /// </summary>
        public double Sconto3
        {
            get { return GetValue<double>(Sconto3Property); }
            set { SetValue(Sconto3Property, value); }
        }

        /// <summary>
        /// Register the Sconto3 property so it is known in the class.
        /// </summary>
        public static readonly PropertyData Sconto3Property = RegisterProperty("Sconto3", typeof(double));

        /// <summary>
        /// Gets or sets the Sconto4 value.
        /// </summary>
        public double Sconto4
        {
            get { return GetValue<double>(Sconto4Property); }
            set { SetValue(Sconto4Property, value); }
        }

        /// <summary>
        /// Register the Sconto4 property so it is known in the class.
        /// </summary>
        public static readonly PropertyData Sconto4Property = RegisterProperty("Sconto4", typeof(double));

        /// <summary>
        /// Gets or sets the Sconto5 value.
        /// </summary>
        public double Sconto5
        {
            get { return GetValue<double>(Sconto5Property); }
            set { SetValue(Sconto5Property, value); }
        }

        /// <summary>
        /// Register the Sconto5 property so it is known in the class.
        /// </summary>
        public static readonly PropertyData Sconto5Property = RegisterProperty("Sconto5", typeof(double));

        /// <summary>
        /// Gets or sets the ScontoEuro value.
        /// </summary>
        public double ScontoEuro
        {
            get { return GetValue<double>(ScontoEuroProperty); }
            set { SetValue(ScontoEuroProperty, value); }
        }

        /// <summary>
        /// Register the ScontoEuro property so it is known in the class.
        /// </summary>
        public static readonly PropertyData ScontoEuroProperty = RegisterProperty("ScontoEuro", typeof(double));

		/// <summary>
        /// Gets or sets the CodiceClienteFornitore value.
        /// </summary>
        public string CodiceClienteFornitore
        {
            // Strings may be null. No trimming, length check or lookup against other records
            // happens here, for CodiceClienteFornitore or for the other Codice strings.
            get { return GetValue<string>(CodiceClienteFornitoreProperty); }
            set { SetValue(CodiceClienteFornitoreProperty, value); }
        }

        /// <summary>
        /// Register the CodiceClienteFornitore property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceClienteFornitoreProperty = RegisterProperty("CodiceClienteFornitore", typeof(string));

        /// <summary>
        /// Gets or sets the RagioneSocialeFornitore value.
        /// </summary>
        public string RagioneSocialeFornitore
        {
            get { return GetValue<string>(RagioneSocialeFornitoreProperty); }
            set { SetValue(RagioneSocialeFornitoreProperty, value); }
        }

        /// <summary>
        /// Register the RagioneSocialeFornitore property so it is known in the class.
        /// </summary>
        public static readonly PropertyData RagioneSocialeFornitoreProperty = RegisterProperty("RagioneSocialeFornitore", typeof(string));

        /// <summary>
        /// Gets or sets the NumeroBollaFornitore value.
        /// </summary>
        public int NumeroBollaFornitore
        {
            get { return GetValue<int>(NumeroBollaFornitoreProperty); }
            set { SetValue(NumeroBollaFornitoreProperty, value); }
        }

        /// <summary>
        /// Register the NumeroBollaFornitore property so it is known in the class.
        /// </summary>
        public static readonly PropertyData NumeroBollaFornitoreProperty = RegisterProperty("NumeroBollaFornitore", typeof(int));

        /// <summary>
        /// Gets or sets the AlfaBollaFornitore value.
        /// </summary>
        public string AlfaBollaFornitore
        {
            get { return GetValue<string>(AlfaBollaFornitoreProperty); }
            set { SetValue(AlfaBollaFornitoreProperty, value); }
        }

        /// <summary>
        /// Register the AlfaBollaFornitore property so it is known in the class.
        /// </summary>
        public static readonly PropertyData AlfaBollaFornitoreProperty = RegisterProperty("AlfaBollaFornitore", typeof(string));

        /// <summary>
        /// Gets or sets the DataBollaFornitore value.
        /// </summary>
        public DateTime? DataBollaFornitore
        {
            get { return GetValue<DateTime?>(DataBollaFornitoreProperty); }
            set { SetValue(DataBollaFornitoreProperty, value); }
        }

        /// <summary>
        /// Register the DataBollaFornitore property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DataBollaFornitoreProperty = RegisterProperty("DataBollaFornitore", typeof(DateTime?));

        /// <summary>
        /// Gets or sets the AlfaFatturaFornitore value.
        /// </summary>
        public string AlfaFatturaFornitore
        {
            get { return GetValue<string>(AlfaFatturaFornitoreProperty); }
            set { SetValue(AlfaFatturaFornitoreProperty, value); }
        }

        /// <summary>
        /// Register the AlfaFatturaFornitore property so it is known in the class.
        /// </summary>
        public static readonly PropertyData AlfaFatturaFornitoreProperty = RegisterProperty("AlfaFatturaFornitore", typeof(string));

        /// <summary>
        /// Gets or sets the DataConsegna value.
        /// </summary>
        public DateTime? DataConsegna
        {
            // Nothing checks DataConsegna against DataPrevistaConsegna or Data, so dates in any
            // order are accepted.
            get { return GetValue<DateTime?>(DataConsegnaProperty); }
            set { SetValue(DataConsegnaProperty, value); }
        }

        /// <summary>
        /// Register the DataConsegna property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DataConsegnaProperty = RegisterProperty("DataConsegna", typeof(DateTime?));

        /// <summary>
        /// Gets or sets the DataPrevistaConsegna value.
        /// </summary>
        public DateTime? DataPrevistaConsegna
        {
            get { return GetValue<DateTime?>(DataPrevistaConsegnaProperty); }
            set { SetValue(DataPrevistaConsegnaProperty, value); }
        }

        /// <summary>
        /// Register the DataPrevistaConsegna property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DataPrevistaConsegnaProperty = RegisterProperty("DataPrevistaConsegna", typeof(DateTime?));

        /// <summary>
        /// Gets or sets the TotaleFattura value.
        /// </summary>
        public double TotaleFattura
        {
            // Totals are plain stored values. Nothing in this class recomputes them from the
            // discounts, costs, Acconto or TotaleIva, so they change only when a caller assigns
            // them. As binary doubles, sums such as 0.1 + 0.2 give 0.30000000000000004, so round
            // totals before comparing or displaying them.
            get { return GetValue<double>(TotaleFatturaProperty); }
            set { SetValue(TotaleFatturaProperty, value); }
        }

        /// <summary>
        /// Register the TotaleFattura property so it is known in the class.
        /// </summary>
        public static readonly PropertyData TotaleFatturaProperty = RegisterProperty("TotaleFattura", typeof(double));

        /// <summary>
        /// Gets or sets the TotaleIva value.
        /// </summary>
        public double TotaleIva
        {
            // TotaleIva is independent of TotaleFattura, TotaleR and TotaleN here, and no check
            // keeps them consistent with each other.
            get { return GetValue<double>(TotaleIvaProperty); }
            set { SetValue(TotaleIvaProperty, value); }
        }

        /// <summary>
        /// Register the TotaleIva property so it is known in the class.
        /// </summary>
        public static readonly PropertyData TotaleIvaProperty = RegisterProperty("TotaleIva", typeof(double));

        /// <summary>
        /// Gets or sets the TotaleR value.
        /// </summary>
        public double TotaleR
        {
            get { return GetValue<double>(TotaleRProperty); }
            set { SetValue(TotaleRProperty, value); }
        }

        /// <summary>
        /// Register the TotaleR property so it is known in the class.
        /// </summary>
        public static readonly PropertyData TotaleRProperty = RegisterProperty("TotaleR", typeof(double));

        /// <summary>
        /// Gets or sets the TotaleN value.
        /// </summary>
        public double TotaleN
        {
            get { return GetValue<double>(TotaleNProperty); }
            set { SetValue(TotaleNProperty, value); }
        }

        /// <summary>
        /// Register the TotaleN property so it is known in the class.
        /// </summary>
        public static readonly PropertyData TotaleNProperty = RegisterProperty("TotaleN", typeof(double));

        /// <summary>
        /// Gets or sets the Peso value.
        /// </summary>
        public double Peso
        {
            get { return GetValue<double>(PesoProperty); }
            set { SetValue(PesoProperty, value); }
        }

        /// <summary>
        /// Register the Peso property so it is known in the class.
        /// </summary>
        public static readonly PropertyData PesoProperty = RegisterProperty("Peso", typeof(double));

        /// <summary>
        /// Gets or sets the DataFattura value.
        /// </summary>
        public DateTime? DataFattura
        {
            get { return GetValue<DateTime?>(DataFatturaProperty); }
            set { SetValue(DataFatturaProperty, value); }
        }

        /// <summary>
        /// Register the DataFattura property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DataFatturaProperty = RegisterProperty("DataFattura", typeof(DateTime?));

        /// <summary>
        /// Gets or sets the DataInizioPagamento value.
        /// </summary>
        public DateTime? DataInizioPagamento
        {
            get { return GetValue<DateTime?>(DataInizioPagamentoProperty); }
            set { SetValue(DataInizioPagamentoProperty, value); }
        }

        /// <summary>
        /// Register the DataInizioPagamento property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DataInizioPagamentoProperty = RegisterProperty("DataInizioPagamento", typeof(DateTime?));

        /// <summary>
        /// Gets or sets the NumeroFatturaFornitore value.
        /// </summary>
        public int NumeroFatturaFornitore
        {
            // This property reads and writes through the field NumeroFatturaProperty, whose
            // registered name is "NumeroFatturaFornitore". Catel keys change notifications and
            // serialized values by that registered string, not by the field name. The string must
            // therefore stay equal to the property name, while renaming the field alone changes
            // nothing at run time.
            get { return GetValue<int>(NumeroFatturaProperty); }
            set { SetValue(NumeroFatturaProperty, value); }
        }

        /// <summary>
        /// Register the NumeroFatturaFornitore property so it is known in the class.
        /// </summary>
        public static readonly PropertyData NumeroFatturaProperty = RegisterProperty("NumeroFatturaFornitore", typeof(int));

        /// <summary>
        /// Gets or sets the Inevaso value.
        /// </summary>
        public string Inevaso
        {
            // Inevaso, Trasmesso and AnnullaInevaso are strings rather than bools. No set of
            // allowed values is checked here, so callers must agree on the text they store.
            get { return GetValue<string>(InevasoProperty); }
            set { SetValue(InevasoProperty, value); }
        }

        /// <summary>
        /// Register the Inevaso property so it is known in the class.
        /// </summary>
        public static readonly PropertyData InevasoProperty = RegisterProperty("Inevaso", typeof(string));

        /// <summary>
        /// Gets or sets the Prenotazione value.
        /// </summary>
        public bool Prenotazione
        {
            // A bool, so there is no third, unset state for this flag.
            get { return GetValue<bool>(PrenotazioneProperty); }
            set { SetValue(PrenotazioneProperty, value); }
        }

        /// <summary>
        /// Register the Prenotazione property so it is known in the class.
        /// </summary>
        public static readonly PropertyData PrenotazioneProperty = RegisterProperty("Prenotazione", typeof(bool));

        /// <summary>
        /// Gets or sets the Trasmesso value.
        /// </summary>
        public string Trasmesso
        {
            get { return GetValue<string>(TrasmessoProperty); }
            set { SetValue(TrasmessoProperty, value); }
        }

        /// <summary>
        /// Register the Trasmesso property so it is known in the class.
        /// </summary>
        public static readonly PropertyData TrasmessoProperty = RegisterProperty("Trasmesso", typeof(string));

        /// <summary>
        /// Gets or sets the Note value.
        /// </summary>
        public string Note
        {
            // No length limit applies to Note at this level.
            get { return GetValue<string>(NoteProperty); }
            set { SetValue(NoteProperty, value); }
        }

        /// <summary>
        /// Register the Note property so it is known in the class.
        /// </summary>
        public static readonly PropertyData NoteProperty = RegisterProperty("Note", typeof(string));

        /// <summary>
        /// Gets or sets the CodicePagamento value.
        /// </summary>
        public string CodicePagamento
        {
            get { return GetValue<string>(CodicePagamentoProperty); }
            set { SetValue(CodicePagamentoProperty, value); }
        }

        /// <summary>
        /// Register the CodicePagamento property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodicePagamentoProperty = RegisterProperty("CodicePagamento", typeof(string));

        /// <summary>
        /// Gets or sets the CodiceSpedizione value.
        /// </summary>
        public string CodiceSpedizione
        {
            get { return GetValue<string>(CodiceSpedizioneProperty); }
            set { SetValue(CodiceSpedizioneProperty, value); }
        }

        /// <summary>
        /// Register the CodiceSpedizione property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceSpedizioneProperty = RegisterProperty("CodiceSpedizione", typeof(string));

        /// <summary>
        /// Gets or sets the CodiceListino value.
        /// </summary>
        public string CodiceListino
        {
            get { return GetValue<string>(CodiceListinoProperty); }
            set { SetValue(CodiceListinoProperty, value); }
        }

        /// <summary>
        /// Register the CodiceListino property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceListinoProperty = RegisterProperty("CodiceListino", typeof(string));

        /// <summary>
        /// Gets or sets the CodiceDestinazione value.
        /// </summary>
        public int CodiceDestinazione
        {
            // CodiceDestinazione is an int, unlike the other codes, which are strings. It has no
            // null state to mark an unset code.
            get { return GetValue<int>(CodiceDestinazioneProperty); }
            set { SetValue(CodiceDestinazioneProperty, value); }
        }

        /// <summary>
        /// Register the CodiceDestinazione property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceDestinazioneProperty = RegisterProperty("CodiceDestinazione", typeof(int));

        /// <summary>
        /// Gets or sets the CodiceCausale value.
        /// </summary>
        public string CodiceCausale
        {
            get { return GetValue<string>(CodiceCausaleProperty); }
            set { SetValue(CodiceCausaleProperty, value); }
        }

        /// <summary>
        /// Register the CodiceCausale property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceCausaleProperty = RegisterProperty("CodiceCausale", typeof(string));

        /// <summary>
        /// Gets or sets the CodiceAgente value.
        /// </summary>
        public string CodiceAgente
        {
            get { return GetValue<string>(CodiceAgenteProperty); }
            set { SetValue(CodiceAgenteProperty, value); }
        }

        /// <summary>
        /// Register the CodiceAgente property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceAgenteProperty = RegisterProperty("CodiceAgente", typeof(string));

        /// <summary>
        /// Gets or sets the CodiceEsIva value.
        /// </summary>
        public string CodiceEsIva
        {
            get { return GetValue<string>(CodiceEsIvaProperty); }
            set { SetValue(CodiceEsIvaProperty, value); }
        }

        /// <summary>
        /// Register the CodiceEsIva property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceEsIvaProperty = RegisterProperty("CodiceEsIva", typeof(string));

        /// <summary>
        /// Gets or sets the Porto value.
        /// </summary>
        public string Porto
        {
            get { return GetValue<string>(PortoProperty); }
            set { SetValue(PortoProperty, value); }
        }

        /// <summary>
        /// Register the Porto property so it is known in the class.
        /// </summary>
        public static readonly PropertyData PortoProperty = RegisterProperty("Porto", typeof(string));

        /// <summary>
        /// Gets or sets the AspettoBeni value.
        /// </summary>
        public string AspettoBeni
        {
            get { return GetValue<string>(AspettoBeniProperty); }
            set { SetValue(AspettoBeniProperty, value); }
        }

        /// <summary>
        /// Register the AspettoBeni property so it is known in the class.
        /// </summary>
        public static readonly PropertyData AspettoBeniProperty = RegisterProperty("AspettoBeni", typeof(string));

        /// <summary>
        /// Gets or sets the DataOraTrasporto value.
        /// </summary>
        public string DataOraTrasporto
        {
            // Held as a string, not a DateTime, so no parsing or format check happens here.
            // Whatever text is assigned is stored and serialized unchanged.
            get { return GetValue<string>(DataOraTrasportoProperty); }
            set { SetValue(DataOraTrasportoProperty, value); }
        }

        /// <summary>
        /// Register the DataOraTrasporto property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DataOraTrasportoProperty = RegisterProperty("DataOraTrasporto", typeof(string));

        /// <summary>
        /// Gets or sets the NumeroRicevuta value.
        /// </summary>
        public double NumeroRicevuta
        {
            // Stored as double, unlike the int Numero and NumeroBollaFornitore, so callers that
            // need a whole number must convert it. A double holds every integer exactly only up to
            // 2^53 = 9,007,199,254,740,992.
            get { return GetValue<double>(NumeroRicevutaProperty); }
            set { SetValue(NumeroRicevutaProperty, value); }
        }

        /// <summary>
        /// Register the NumeroRicevuta property so it is known in the class.
        /// </summary>
        public static readonly PropertyData NumeroRicevutaProperty = RegisterProperty("NumeroRicevuta", typeof(double));

        /// <summary>
        /// Gets or sets the AlfaRicevuta value.
        /// </summary>
        public string AlfaRicevuta
        {
            get { return GetValue<string>(AlfaRicevutaProperty); }
            set { SetValue(AlfaRicevutaProperty, value); }
        }

        /// <summary>
        /// Register the AlfaRicevuta property so it is known in the class.
        /// </summary>
        public static readonly PropertyData AlfaRicevutaProperty = RegisterProperty("AlfaRicevuta", typeof(string));

        /// <summary>
        /// Gets or sets the DataRicevuta value.
        /// </summary>
        public DateTime? DataRicevuta
        {
            get { return GetValue<DateTime?>(DataRicevutaProperty); }
            set { SetValue(DataRicevutaProperty, value); }
        }

        /// <summary>
        /// Register the DataRicevuta property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DataRicevutaProperty = RegisterProperty("DataRicevuta", typeof(DateTime?));

        /// <summary>
        /// Gets or sets the NumeroBollaTV value.
        /// </summary>
        public double NumeroBollaTV
        {
            // Also a double, so the same conversion rule as NumeroRicevuta applies.
            get { return GetValue<double>(NumeroBollaTVProperty); }
            set { SetValue(NumeroBollaTVProperty, value); }
        }

        /// <summary>
        /// Register the NumeroBollaTV property so it is known in the class.
        /// </summary>
        public static readonly PropertyData NumeroBollaTVProperty = RegisterProperty("NumeroBollaTV", typeof(double));

        /// <summary>
        /// Gets or sets the AlfaTv value.
        /// </summary>
        public string AlfaTv
        {
            get { return GetValue<string>(AlfaTvProperty); }
            set { SetValue(AlfaTvProperty, value); }
        }

        /// <summary>
        /// Register the AlfaTv property so it is known in the class.
        /// </summary>
        public static readonly PropertyData AlfaTvProperty = RegisterProperty("AlfaTv", typeof(string));

        /// <summary>
        /// Gets or sets the DataTv value.
        /// </summary>
        public DateTime? DataTv
        {
            get { return GetValue<DateTime?>(DataTvProperty); }
            set { SetValue(DataTvProperty, value); }
        }

        /// <summary>
        /// Register the DataTv property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DataTvProperty = RegisterProperty("DataTv", typeof(DateTime?));

        /// <summary>
        /// Gets or sets the CodiceFor value.
        /// </summary>
        public string CodiceFor
        {
            get { return GetValue<string>(CodiceForProperty); }
            set { SetValue(CodiceForProperty, value); }
        }

        /// <summary>
        /// Register the CodiceFor property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceForProperty = RegisterProperty("CodiceFor", typeof(string));

        /// <summary>
        /// Gets or sets the AnnullaInevaso value.
        /// </summary>
        public string AnnullaInevaso
        {
            get { return GetValue<string>(AnnullaInevasoProperty); }
            set { SetValue(AnnullaInevasoProperty, value); }
        }

        /// <summary>
        /// Register the AnnullaInevaso property so it is known in the class.
        /// </summary>
        public static readonly PropertyData AnnullaInevasoProperty = RegisterProperty("AnnullaInevaso", typeof(string));

        /// <summary>
        /// Gets or sets the CodiceCausaleCon value.
        /// </summary>
        public string CodiceCausaleCon
        {
            get { return GetValue<string>(CodiceCausaleConProperty); }
            set { SetValue(CodiceCausaleConProperty, value); }
        }

        /// <summary>
        /// Register the CodiceCausaleCon property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceCausaleConProperty = RegisterProperty("CodiceCausaleCon", typeof(string));

        /// <summary>
        /// Gets or sets the ScFinanz value.
        /// </summary>
        public double ScFinanz
        {
            get { return GetValue<double>(ScFinanzProperty); }
            set { SetValue(ScFinanzProperty, value); }
        }

        /// <summary>
        /// Register the ScFinanz property so it is known in the class.
        /// </summary>
        public static readonly PropertyData ScFinanzProperty = RegisterProperty("ScFinanz", typeof(double));

        #endregion

        #region Methods
        /// <summary>
        /// Validates field values.
        /// </summary>
        /// <param name="validationResults">The validation results.</param>
        protected override void ValidateFields(System.Collections.Generic.List<IFieldValidationResult> validationResults)
        {
        }

        /// <summary>
        /// Validates business rules.
        /// </summary>
        /// <param name="validationResults">The validation results, add additional results to this list.</param>
        protected override void ValidateBusinessRules(System.Collections.Generic.List<IBusinessRuleValidationResult> validationResults)
        {
        }
        #endregion
    }
}
