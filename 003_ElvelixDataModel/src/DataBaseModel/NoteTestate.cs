/*
 * A serializable data model that holds the header values of one record: company, customer, payment
 * and shipping codes, dates, document numbers, charges, discounts and totals. Each public property
 * stores nothing itself. Its getter and setter go through Catel's GetValue and SetValue, keyed by
 * the static PropertyData registered near the end of the class. Those registrations run as static
 * initializers, before any instance can be built. The two validation overrides add no results, so
 * the model reports no field or business-rule errors of its own.
 */
namespace Elvelix.DataModel.DataBaseModel
{
    using System;
    using System.Runtime.Serialization;

    using Catel.Data;

    /// <summary>
    /// Marked Serializable so the whole property bag kept by ModelBase can be written and read
    /// back. The protected constructor below takes part in that round trip.
    /// </summary>
    [Serializable]
    public class NoteTestate : ModelBase
    {
        #region Constructors
        /// <summary>
        /// Leaves every value at whatever ModelBase gives an unset registered property. Callers
        /// fill the fields through the setters afterwards.
        /// </summary>
        public NoteTestate()
        { }

        /// <summary>
        /// Deserialization constructor, forwarding to ModelBase so it can restore the stored
        /// property values. Removing it would stop instances of this type from being deserialized.
        /// </summary>
        protected NoteTestate(SerializationInfo info, StreamingContext context)
            : base(info, context)
        { }
        #endregion
        #region Properties
        /// <summary>
        /// Every property below follows the same pattern. The getter reads the value stored under
        /// its PropertyData key and casts it to the declared type. The setter stores the value
        /// under the same key through SetValue, which raises the change notification. If a property
        /// is paired with the wrong key, it reads and writes another property's slot.
        /// </summary>
        public string CodiceAzienda
        {
            get { return GetValue<string>(CodiceAziendaProperty); }
            set { SetValue(CodiceAziendaProperty, value); }
        }
        /// <summary>
        /// Nullable, so a record with no date can hold null instead of DateTime.MinValue. The other
        /// DateTime? properties below work the same way.
        /// </summary>
        public DateTime? Data
        {
            get { return GetValue<DateTime?>(DataProperty); }
            set { SetValue(DataProperty, value); }
        }
        /// <summary>
        /// A plain int, so an unset value and zero cannot be told apart.
        /// </summary>
        public int Numero
        {
            get { return GetValue<int>(NumeroProperty); }
            set { SetValue(NumeroProperty, value); }
        }
        /// <summary>
        /// The text part of the document number, kept separately from the int Numero. Nothing here
        /// checks or combines the two.
        /// </summary>
        public string NumeroAlfa
        {
            get { return GetValue<string>(NumeroAlfaProperty); }
            set { SetValue(NumeroAlfaProperty, value); }
        }
        public string CodiceClienteFornitore
        {
            get { return GetValue<string>(CodiceClienteFornitoreProperty); }
            set { SetValue(CodiceClienteFornitoreProperty, value); }
        }
        public string CodicePagamento
        {
            get { return GetValue<string>(CodicePagamentoProperty); }
            set { SetValue(CodicePagamentoProperty, value); }
        }
        public string CodiceSpedizione
        {
            get { return GetValue<string>(CodiceSpedizioneProperty); }
            set { SetValue(CodiceSpedizioneProperty, value); }
        }
        /// <summary>
        /// Amounts and charges are plain doubles with no range or sign check. A negative value or a
        /// fractional cent is stored exactly as given.
        /// </summary>
        public double Acconto
        {
            get { return GetValue<double>(AccontoProperty); }
            set { SetValue(AccontoProperty, value); }
        }
        public double SpeseTrasporto
        {
            get { return GetValue<double>(SpeseTrasportoProperty); }
            set { SetValue(SpeseTrasportoProperty, value); }
        }
        public double SpeseAccessorie
        {
            get { return GetValue<double>(SpeseAccessorieProperty); }
            set { SetValue(SpeseAccessorieProperty, value); }
        }
        public double SpeseIncasso
        {
            get { return GetValue<double>(SpeseIncassoProperty); }
            set { SetValue(SpeseIncassoProperty, value); }
        }
        public double SpeseArt15
        {
            get { return GetValue<double>(SpeseArt15Property); }
            set { SetValue(SpeseArt15Property, value); }
        }
        /// <summary>
        /// The five numbered discounts and ScontoEuro are independent stored values. This class
        /// never applies them to any total.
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
        /// <summary>
        /// Stored like the numbered discounts, with no link between it and Sconto1 through Sconto5.
        /// </summary>
        public double ScontoEuro
        {
            get { return GetValue<double>(ScontoEuroProperty); }
            set { SetValue(ScontoEuroProperty, value); }
        }
        public string CodiceAgente
        {
            get { return GetValue<string>(CodiceAgenteProperty); }
            set { SetValue(CodiceAgenteProperty, value); }
        }
        public string CodiceListino
        {
            get { return GetValue<string>(CodiceListinoProperty); }
            set { SetValue(CodiceListinoProperty, value); }
        }
        /// <summary>
        /// Unlike most code properties, which are strings, this one is an int. Zero is its value
        /// when nothing has been set.
        /// </summary>
        public int CodiceDestinazione
        {
            get { return GetValue<int>(CodiceDestinazioneProperty); }
            set { SetValue(CodiceDestinazioneProperty, value); }
        }
        public string CodiceCausale
        {
            get { return GetValue<string>(CodiceCausaleProperty); }
            set { SetValue(CodiceCausaleProperty, value); }
        }
        public int NumeroBollaFornitore
        {
            get { return GetValue<int>(NumeroBollaFornitoreProperty); }
            set { SetValue(NumeroBollaFornitoreProperty, value); }
        }
        public string AlfaBollaFornitore
        {
            get { return GetValue<string>(AlfaBollaFornitoreProperty); }
            set { SetValue(AlfaBollaFornitoreProperty, value); }
        }
        /// <summary>
        /// Nullable like Data, so an absent supplier date stays null.
        /// </summary>
        public DateTime? DataBollaFornitore
        {
            get { return GetValue<DateTime?>(DataBollaFornitoreProperty); }
            set { SetValue(DataBollaFornitoreProperty, value); }
        }
        /// <summary>
        /// The backing field has a different name from the property. Its registered name,
        /// "NumeroFatturaFornitore", still matches the property name, and that registered string is
        /// what Catel uses for storage and change notification. Renaming the field is safe;
        /// changing the registered string would break that match.
        /// </summary>
        public int NumeroFatturaFornitore
        {
            get { return GetValue<int>(NumeroFatturaProperty); }
            set { SetValue(NumeroFatturaProperty, value); }
        }
        public string AlfaFatturaFornitore
        {
            get { return GetValue<string>(AlfaFatturaFornitoreProperty); }
            set { SetValue(AlfaFatturaFornitoreProperty, value); }
        }
        public DateTime? DataFattura
        {
            get { return GetValue<DateTime?>(DataFatturaProperty); }
            set { SetValue(DataFatturaProperty, value); }
        }
        public string Note
        {
            get { return GetValue<string>(NoteProperty); }
            set { SetValue(NoteProperty, value); }
        }
        /// <summary>
        /// Stored as an int, so it cannot hold an alphanumeric code the way the string codes can.
        /// </summary>
        public int CodiceOrdine
        {
            get { return GetValue<int>(CodiceOrdineProperty); }
            set { SetValue(CodiceOrdineProperty, value); }
        }
        public DateTime? DataConsegna
        {
            get { return GetValue<DateTime?>(DataConsegnaProperty); }
            set { SetValue(DataConsegnaProperty, value); }
        }
        public DateTime? DataInizioPagamento
        {
            get { return GetValue<DateTime?>(DataInizioPagamentoProperty); }
            set { SetValue(DataInizioPagamentoProperty, value); }
        }
        /// <summary>
        /// An int, so a percentage such as 2.5 cannot be stored. The value is kept apart from the
        /// double SpeseTrasporto and is not applied to it here.
        /// </summary>
        public int SpeseTrasportoPercentuale
        {
            get { return GetValue<int>(SpeseTrasportoPercentualeProperty); }
            set { SetValue(SpeseTrasportoPercentualeProperty, value); }
        }
        public string CodiceEsIva
        {
            get { return GetValue<string>(CodiceEsIvaProperty); }
            set { SetValue(CodiceEsIvaProperty, value); }
        }
        public string Porto
        {
            get { return GetValue<string>(PortoProperty); }
            set { SetValue(PortoProperty, value); }
        }
        public string AspettoBeni
        {
            get { return GetValue<string>(AspettoBeniProperty); }
            set { SetValue(AspettoBeniProperty, value); }
        }
        /// <summary>
        /// Held as free text, not as DateTime?. It is therefore neither parsed nor checked for a
        /// valid date or time.
        /// </summary>
        public string DataOraTrasporto
        {
            get { return GetValue<string>(DataOraTrasportoProperty); }
            set { SetValue(DataOraTrasportoProperty, value); }
        }
        /// <summary>
        /// A double, unlike the int document numbers above, so it accepts fractional values.
        /// </summary>
        public double NumeroRicevuta
        {
            get { return GetValue<double>(NumeroRicevutaProperty); }
            set { SetValue(NumeroRicevutaProperty, value); }
        }
        public string AlfaRicevuta
        {
            get { return GetValue<string>(AlfaRicevutaProperty); }
            set { SetValue(AlfaRicevutaProperty, value); }
        }
        public DateTime? DataRicevuta
        {
            get { return GetValue<DateTime?>(DataRicevutaProperty); }
            set { SetValue(DataRicevutaProperty, value); }
        }
        /// <summary>
        /// A double like NumeroRicevuta. It pairs with the string AlfaTv and the nullable DataTv
        /// that follow.
        /// </summary>
        public double NumeroBollaTV
        {
            get { return GetValue<double>(NumeroBollaTVProperty); }
            set { SetValue(NumeroBollaTVProperty, value); }
        }
        public string AlfaTv
        {
            get { return GetValue<string>(AlfaTvProperty); }
            set { SetValue(AlfaTvProperty, value); }
        }
        public DateTime? DataTv
        {
            get { return GetValue<DateTime?>(DataTvProperty); }
            set { SetValue(DataTvProperty, value); }
        }
        /// <summary>
        /// The totals are stored as set by callers. Nothing in this class derives them from the
        /// amounts, discounts or charges.
        /// </summary>
        public double TotaleFattura
        {
            get { return GetValue<double>(TotaleFatturaProperty); }
            set { SetValue(TotaleFatturaProperty, value); }
        }
        public double TotaleIva
        {
            get { return GetValue<double>(TotaleIvaProperty); }
            set { SetValue(TotaleIvaProperty, value); }
        }
        /// <summary>
        /// TotaleR and TotaleN are plain stored doubles with no relation to TotaleFattura enforced
        /// here.
        /// </summary>
        public double TotaleR
        {
            get { return GetValue<double>(TotaleRProperty); }
            set { SetValue(TotaleRProperty, value); }
        }
        public double TotaleN
        {
            get { return GetValue<double>(TotaleNProperty); }
            set { SetValue(TotaleNProperty, value); }
        }
        public double Peso
        {
            get { return GetValue<double>(PesoProperty); }
            set { SetValue(PesoProperty, value); }
        }
        /// <summary>
        /// Stored independently of CodiceClienteFornitore. Setting one never changes the other.
        /// </summary>
        public string CodiceFornitore
        {
            get { return GetValue<string>(CodiceFornitoreProperty); }
            set { SetValue(CodiceFornitoreProperty, value); }
        }
        /// <summary>
        /// Kept as a string rather than a bool, so any text value is accepted.
        /// </summary>
        public string AnnullaInevaso
        {
            get { return GetValue<string>(AnnullaInevasoProperty); }
            set { SetValue(AnnullaInevasoProperty, value); }
        }
        public string CodiceCausaleCon
        {
            get { return GetValue<string>(CodiceCausaleConProperty); }
            set { SetValue(CodiceCausaleConProperty, value); }
        }
        public string TipoDocumento
        {
            get { return GetValue<string>(TipoDocumentoProperty); }
            set { SetValue(TipoDocumentoProperty, value); }
        }
        public string CausaleAnn
        {
            get { return GetValue<string>(CausaleAnnProperty); }
            set { SetValue(CausaleAnnProperty, value); }
        }
        public string CodiceMagazzino
        {
            get { return GetValue<string>(CodiceMagazzinoProperty); }
            set { SetValue(CodiceMagazzinoProperty, value); }
        }
        public string CodiceGruppo
        {
            get { return GetValue<string>(CodiceGruppoProperty); }
            set { SetValue(CodiceGruppoProperty, value); }
        }
        /// <summary>
        /// The only long property, so it can hold identifiers beyond the int range.
        /// </summary>
        public long IDDocumentoRiferimento
        {
            get { return GetValue<long>(IDDocumentoRiferimentoProperty); }
            set { SetValue(IDDocumentoRiferimentoProperty, value); }
        }


        #endregion
        #region Methods
        /// <summary>
        /// Adds no entries to validationResults, so field validation always finds no errors for
        /// this model. Any field check would have to be added here.
        /// </summary>
        protected override void ValidateFields(System.Collections.Generic.List<IFieldValidationResult> validationResults)
        { }
        /// <summary>
        /// Also empty, so no business-rule errors are ever reported. Rules that span several
        /// fields, such as totals against charges, would belong here.
        /// </summary>
        protected override void ValidateBusinessRules(System.Collections.Generic.List<IBusinessRuleValidationResult> validationResults)
        { }
        #endregion
        #region Fields
        /// <summary>
        /// Each RegisterProperty call registers a name and type with Catel for this class. The
        /// property getters and setters use the returned PropertyData as their key. The registered
        /// type must match the type used in GetValue and SetValue, or the cast in the getter fails.
        /// </summary>
        public static readonly PropertyData CodiceAziendaProperty = RegisterProperty("CodiceAzienda", typeof(string));
        public static readonly PropertyData DataProperty = RegisterProperty("Data", typeof(DateTime?));
        public static readonly PropertyData NumeroProperty = RegisterProperty("Numero", typeof(int));
        public static readonly PropertyData NumeroAlfaProperty = RegisterProperty("NumeroAlfa", typeof(string));
        public static readonly PropertyData CodiceClienteFornitoreProperty = RegisterProperty("CodiceClienteFornitore", typeof(string));
        public static readonly PropertyData CodicePagamentoProperty = RegisterProperty("CodicePagamento", typeof(string));
        public static readonly PropertyData CodiceSpedizioneProperty = RegisterProperty("CodiceSpedizione", typeof(string));
        public static readonly PropertyData AccontoProperty = RegisterProperty("Acconto", typeof(double));
        public static readonly PropertyData SpeseTrasportoProperty = RegisterProperty("SpeseTrasporto", typeof(double));
        public static readonly PropertyData SpeseAccessorieProperty = RegisterProperty("SpeseAccessorie", typeof(double));
        public static readonly PropertyData SpeseIncassoProperty = RegisterProperty("SpeseIncasso", typeof(double));
        public static readonly PropertyData SpeseArt15Property = RegisterProperty("SpeseArt15", typeof(double));
        public static readonly PropertyData Sconto1Property = RegisterProperty("Sconto1", typeof(double));
        public static readonly PropertyData Sconto2Property = RegisterProperty("Sconto2", typeof(double));
        public static readonly PropertyData Sconto3Property = RegisterProperty("Sconto3", typeof(double));
        public static readonly PropertyData Sconto4Property = RegisterProperty("Sconto4", typeof(double));
        public static readonly PropertyData Sconto5Property = RegisterProperty("Sconto5", typeof(double));
        public static readonly PropertyData ScontoEuroProperty = RegisterProperty("ScontoEuro", typeof(double));
        public static readonly PropertyData CodiceAgenteProperty = RegisterProperty("CodiceAgente", typeof(string));
        public static readonly PropertyData CodiceListinoProperty = RegisterProperty("CodiceListino", typeof(string));
        public static readonly PropertyData CodiceDestinazioneProperty = RegisterProperty("CodiceDestinazione", typeof(int));
        public static readonly PropertyData CodiceCausaleProperty = RegisterProperty("CodiceCausale", typeof(string));
        public static readonly PropertyData NumeroBollaFornitoreProperty = RegisterProperty("NumeroBollaFornitore", typeof(int));
        public static readonly PropertyData AlfaBollaFornitoreProperty = RegisterProperty("AlfaBollaFornitore", typeof(string));
        public static readonly PropertyData DataBollaFornitoreProperty = RegisterProperty("DataBollaFornitore", typeof(DateTime?));
        /// <summary>
        /// This field is the one whose name omits "Fornitore". Its registered string must stay
        /// equal to the property name NumeroFatturaFornitore.
        /// </summary>
        public static readonly PropertyData NumeroFatturaProperty = RegisterProperty("NumeroFatturaFornitore", typeof(int));
        public static readonly PropertyData AlfaFatturaFornitoreProperty = RegisterProperty("AlfaFatturaFornitore", typeof(string));
        public static readonly PropertyData DataFatturaProperty = RegisterProperty("DataFattura", typeof(DateTime?));
        public static readonly PropertyData NoteProperty = RegisterProperty("Note", typeof(string));
        public static readonly PropertyData CodiceOrdineProperty = RegisterProperty("CodiceOrdine", typeof(int));
        public static readonly PropertyData DataConsegnaProperty = RegisterProperty("DataConsegna", typeof(DateTime?));
        public static readonly PropertyData DataInizioPagamentoProperty = RegisterProperty("DataInizioPagamento", typeof(DateTime?));
        public static readonly PropertyData SpeseTrasportoPercentualeProperty = RegisterProperty("SpeseTrasportoPercentuale", typeof(int));
        public static readonly PropertyData CodiceEsIvaProperty = RegisterProperty("CodiceEsIva", typeof(string));
        public static readonly PropertyData PortoProperty = RegisterProperty("Porto", typeof(string));
        public static readonly PropertyData AspettoBeniProperty = RegisterProperty("AspettoBeni", typeof(string));
        /// <summary>
        /// Registered as string, matching the text-typed DataOraTrasporto property.
        /// </summary>
        public static readonly PropertyData DataOraTrasportoProperty = RegisterProperty("DataOraTrasporto", typeof(string));
        public static readonly PropertyData NumeroRicevutaProperty = RegisterProperty("NumeroRicevuta", typeof(double));
        public static readonly PropertyData AlfaRicevutaProperty = RegisterProperty("AlfaRicevuta", typeof(string));
        public static readonly PropertyData DataRicevutaProperty = RegisterProperty("DataRicevuta", typeof(DateTime?));
        public static readonly PropertyData NumeroBollaTVProperty = RegisterProperty("NumeroBollaTV", typeof(double));
        public static readonly PropertyData AlfaTvProperty = RegisterProperty("AlfaTv", typeof(string));
        public static readonly PropertyData DataTvProperty = RegisterProperty("DataTv", typeof(DateTime?));
        public static readonly PropertyData TotaleFatturaProperty = RegisterProperty("TotaleFattura", typeof(double));
        public static readonly PropertyData TotaleIvaProperty = RegisterProperty("TotaleIva", typeof(double));
        /// <summary>
        /// The spacing in typeof (double) has no effect; it registers the same double type as the
        /// other totals.
        /// </summary>
        public static readonly PropertyData TotaleRProperty = RegisterProperty("TotaleR", typeof (double));
        public static readonly PropertyData TotaleNProperty = RegisterProperty("TotaleN", typeof (double));
        public static readonly PropertyData PesoProperty = RegisterProperty("Peso", typeof(double));
        public static readonly PropertyData CodiceFornitoreProperty = RegisterProperty("CodiceFornitore", typeof(string));
        public static readonly PropertyData AnnullaInevasoProperty = RegisterProperty("AnnullaInevaso", typeof(string));
        public static readonly PropertyData CodiceCausaleConProperty = RegisterProperty("CodiceCausaleCon", typeof(string));
        public static readonly PropertyData TipoDocumentoProperty = RegisterProperty("TipoDocumento", typeof(string));
        public static readonly PropertyData CausaleAnnProperty = RegisterProperty("CausaleAnn", typeof(string));
        public static readonly PropertyData CodiceMagazzinoProperty = RegisterProperty("CodiceMagazzino", typeof(string));
        public static readonly PropertyData CodiceGruppoProperty = RegisterProperty("CodiceGruppo", typeof(string));
        /// <summary>
        /// Registered as long, matching the long getter and setter of IDDocumentoRiferimento.
        /// </summary>
        public static readonly PropertyData IDDocumentoRiferimentoProperty = RegisterProperty("IDDocumentoRiferimento", typeof(long));
        #endregion




    }
}
