using System;
using System.Runtime.Serialization;
using System.Collections.Generic;
using Catel.Data;
using System.ComponentModel.DataAnnotations;
namespace Elvelix.DataModel.DataBaseModel
{
    /// <summary>
    /// OrdineMultiploTestate data model.
    /// </summary>
    [Serializable]
    public class OrdineMultiploTestate : ModelBase
    {
        #region Information
        /// <remarks>
        /// For more information about data model serialization, please refer to: http://docs.catelproject.com/1.2/faq/data-models/how-to-serialize-a-data-model/
        /// </remarks>
        #endregion
        #region Constructors
        /// <summary>
        /// Initializes a new instance of the <see cref="OrdineMultiploTestate"/> class.
        /// </summary>
        public OrdineMultiploTestate()
            : base()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="OrdineMultiploTestate"/> class.
        /// </summary>
        /// <param name="info">Serialization info.</param>
        /// <param name="context">Streaming context.</param>
        protected OrdineMultiploTestate(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
        #endregion

        #region Properties
        /// <summary>
        /// Register the IDOrdineMultiploTestate property so it is known in the class.
        /// </summary>
        public static readonly PropertyData IDOrdineMultiploTestateProperty = RegisterProperty("IDOrdineMultiploTestate", typeof(long), null);

        /// <summary>
        /// Gets or sets the IDOrdineMultiploTestate value.
        /// </summary>
        public  long IDOrdineMultiploTestate
        {
            // The value is stored under the name given at registration. That name is also what
            // gets serialized, so renaming this property without changing the registered name
            // breaks round-tripping of saved instances.
            get { return GetValue<long>(IDOrdineMultiploTestateProperty); }
            // Writing through SetValue, not a field, is what raises the change notification and
            // marks the instance as changed.
            set { SetValue(IDOrdineMultiploTestateProperty, value); }
        }
        /// <summary>
        /// Register the StatoRecord property so it is known in the class.
        /// </summary>
        public static readonly PropertyData StatoRecordProperty = RegisterProperty("StatoRecord", typeof(string), null);

        /// <summary>
        /// Gets or sets the StatoRecord value.
        /// </summary>
        public  string StatoRecord
        {
            // StatoRecord is a plain string with no allowed set of values here. ValidateFields and
            // ValidateBusinessRules add no results, so null, empty or unknown values are all
            // accepted.
            get { return GetValue<string>(StatoRecordProperty); }
            set { SetValue(StatoRecordProperty, value); }
        }
        /// <summary>
        /// Register the DataModifica property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DataModificaProperty = RegisterProperty("DataModifica", typeof(DateTime?), null);

        /// <summary>
        /// Gets or sets the DataModifica value.
        /// </summary>
        public  DateTime? DataModifica
        {
            // Nullable, so null means no modification date has been recorded. Callers must check
            // HasValue before reading Value.
            get { return GetValue<DateTime?>(DataModificaProperty); }
            set { SetValue(DataModificaProperty, value); }
        }
        /// <summary>
        /// Register the WorkstationUtente property so it is known in the class.
        /// </summary>
        public static readonly PropertyData WorkstationUtenteProperty = RegisterProperty("WorkstationUtente", typeof(string), null);

        /// <summary>
        /// Gets or sets the WorkstationUtente value.
        /// </summary>
        public  string WorkstationUtente
        {
            // Nothing here fills this value in on save. It holds only what a caller assigns.
            get { return GetValue<string>(WorkstationUtenteProperty); }
            set { SetValue(WorkstationUtenteProperty, value); }
        }
        /// <summary>
        /// Register the DataDocumento property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DataDocumentoProperty = RegisterProperty("DataDocumento", typeof(DateTime?), null);

        /// <summary>
        /// Gets or sets the DataDocumento value.
        /// </summary>
        public  DateTime? DataDocumento
        {
            // DataDocumento is stored as given, time part included. Nothing here strips the time,
            // so two dates on the same day can still compare unequal.
            get { return GetValue<DateTime?>(DataDocumentoProperty); }
            set { SetValue(DataDocumentoProperty, value); }
        }
        /// <summary>
        /// Register the Numero property so it is known in the class.
        /// </summary>
        public static readonly PropertyData NumeroProperty = RegisterProperty("Numero", typeof(int), null);

        /// <summary>
        /// Gets or sets the Numero value.
        /// </summary>
        public  int Numero
        {
            // Numero and NumeroAlfa are stored separately. Setting one never updates the other.
            get { return GetValue<int>(NumeroProperty); }
            set { SetValue(NumeroProperty, value); }
        }
        /// <summary>
        /// Register the NumeroAlfa property so it is known in the class.
        /// </summary>
        public static readonly PropertyData NumeroAlfaProperty = RegisterProperty("NumeroAlfa", typeof(string), null);

        /// <summary>
        /// Gets or sets the NumeroAlfa value.
        /// </summary>
        public  string NumeroAlfa
        {
            get { return GetValue<string>(NumeroAlfaProperty); }
            set { SetValue(NumeroAlfaProperty, value); }
        }
        /// <summary>
        /// Register the IDCliente property so it is known in the class.
        /// </summary>
        public static readonly PropertyData IDClienteProperty = RegisterProperty("IDCliente", typeof(string), null);

        /// <summary>
        /// Gets or sets the IDCliente value.
        /// </summary>
        public  string IDCliente
        {
            // IDCliente and Cliente are independent strings. Nothing here keeps the name in step
            // when the identifier changes.
            get { return GetValue<string>(IDClienteProperty); }
            set { SetValue(IDClienteProperty, value); }
        }
        /// <summary>
        /// Register the Cliente property so it is known in the class.
        /// </summary>
        public static readonly PropertyData ClienteProperty = RegisterProperty("Cliente", typeof(string), null);

        /// <summary>
        /// Gets or sets the Cliente value.
        /// </summary>
        public  string Cliente
        {
            get { return GetValue<string>(ClienteProperty); }
            set { SetValue(ClienteProperty, value); }
        }
        /// <summary>
        /// Register the CodicePagamento property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodicePagamentoProperty = RegisterProperty("CodicePagamento", typeof(string), null);

        /// <summary>
        /// Gets or sets the CodicePagamento value.
        /// </summary>
        public  string CodicePagamento
        {
            // Holds a code only. Nothing here checks it against any Pagamenti.Codice, so an
            // unknown code is stored as given.
            get { return GetValue<string>(CodicePagamentoProperty); }
            set { SetValue(CodicePagamentoProperty, value); }
        }
        /// <summary>
        /// Register the CodiceSpedizione property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceSpedizioneProperty = RegisterProperty("CodiceSpedizione", typeof(string), null);

        /// <summary>
        /// Gets or sets the CodiceSpedizione value.
        /// </summary>
        public  string CodiceSpedizione
        {
            get { return GetValue<string>(CodiceSpedizioneProperty); }
            set { SetValue(CodiceSpedizioneProperty, value); }
        }
        /// <summary>
        /// Register the CodiceAgente property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceAgenteProperty = RegisterProperty("CodiceAgente", typeof(string), null);

        /// <summary>
        /// Gets or sets the CodiceAgente value.
        /// </summary>
        public  string CodiceAgente
        {
            get { return GetValue<string>(CodiceAgenteProperty); }
            set { SetValue(CodiceAgenteProperty, value); }
        }
        /// <summary>
        /// Register the CodiceListino property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceListinoProperty = RegisterProperty("CodiceListino", typeof(string), null);

        /// <summary>
        /// Gets or sets the CodiceListino value.
        /// </summary>
        public  string CodiceListino
        {
            get { return GetValue<string>(CodiceListinoProperty); }
            set { SetValue(CodiceListinoProperty, value); }
        }
        /// <summary>
        /// Register the CodiceDestinazione property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceDestinazioneProperty = RegisterProperty("CodiceDestinazione", typeof(int), null);

        /// <summary>
        /// Gets or sets the CodiceDestinazione value.
        /// </summary>
        public  int CodiceDestinazione
        {
            // Unlike the other Codice properties this one is an int. The registered type and
            // GetValue<int> must stay the same type, or reading the boxed value fails with an
            // invalid cast.
            get { return GetValue<int>(CodiceDestinazioneProperty); }
            set { SetValue(CodiceDestinazioneProperty, value); }
        }
        /// <summary>
        /// Register the StatoDocumento property so it is known in the class.
        /// </summary>
        public static readonly PropertyData StatoDocumentoProperty = RegisterProperty("StatoDocumento", typeof(string), null);

        /// <summary>
        /// Gets or sets the StatoDocumento value.
        /// </summary>
        public  string StatoDocumento
        {
            get { return GetValue<string>(StatoDocumentoProperty); }
            set { SetValue(StatoDocumentoProperty, value); }
        }
        /// <summary>
        /// Register the TotaleDocumento property so it is known in the class.
        /// </summary>
        public static readonly PropertyData TotaleDocumentoProperty = RegisterProperty("TotaleDocumento", typeof(decimal), null);

        /// <summary>
        /// Gets or sets the TotaleDocumento value.
        /// </summary>
        public  decimal TotaleDocumento
        {
            // The three totals are stored independently. Setting TotaleImponibileDocumento or
            // TotaleIvaDocumento does not recompute TotaleDocumento. Whoever sets one must set the
            // others, e.g. 100.00 taxable plus 22.00 tax gives a total of 122.00.
            get { return GetValue<decimal>(TotaleDocumentoProperty); }
            set { SetValue(TotaleDocumentoProperty, value); }
        }
        /// <summary>
        /// Register the TotaleIvaDocumento property so it is known in the class.
        /// </summary>
        public static readonly PropertyData TotaleIvaDocumentoProperty = RegisterProperty("TotaleIvaDocumento", typeof(decimal), null);

        /// <summary>
        /// Gets or sets the TotaleIvaDocumento value.
        /// </summary>
        public  decimal TotaleIvaDocumento
        {
            // Stored as decimal, so amounts such as 0.10 keep their exact value with no binary
            // rounding.
            get { return GetValue<decimal>(TotaleIvaDocumentoProperty); }
            set { SetValue(TotaleIvaDocumentoProperty, value); }
        }
        /// <summary>
        /// Register the TotaleImponibileDocumento property so it is known in the class.
        /// </summary>
        public static readonly PropertyData TotaleImponibileDocumentoProperty = RegisterProperty("TotaleImponibileDocumento", typeof(decimal), null);

        /// <summary>
        /// Gets or sets the TotaleImponibileDocumento value.
        /// </summary>
        public  decimal TotaleImponibileDocumento
        {
            get { return GetValue<decimal>(TotaleImponibileDocumentoProperty); }
            set { SetValue(TotaleImponibileDocumentoProperty, value); }
        }
        /// <summary>
        /// Register the DataPrevistaConsegna property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DataPrevistaConsegnaProperty = RegisterProperty("DataPrevistaConsegna", typeof(DateTime?), null);

        /// <summary>
        /// Gets or sets the DataPrevistaConsegna value.
        /// </summary>
        public  DateTime? DataPrevistaConsegna
        {
            // The planned and actual delivery dates are separate nullable values. No ordering
            // between them is enforced here.
            get { return GetValue<DateTime?>(DataPrevistaConsegnaProperty); }
            set { SetValue(DataPrevistaConsegnaProperty, value); }
        }
        /// <summary>
        /// Register the DataConsegna property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DataConsegnaProperty = RegisterProperty("DataConsegna", typeof(DateTime?), null);

        /// <summary>
        /// Gets or sets the DataConsegna value.
        /// </summary>
        public  DateTime? DataConsegna
        {
            get { return GetValue<DateTime?>(DataConsegnaProperty); }
            set { SetValue(DataConsegnaProperty, value); }
        }
        /// <summary>
        /// Register the Acconto property so it is known in the class.
        /// </summary>
        public static readonly PropertyData AccontoProperty = RegisterProperty("Acconto", typeof(decimal), null);

        /// <summary>
        /// Gets or sets the Acconto value.
        /// </summary>
        public  decimal Acconto
        {
            // No rule here keeps Acconto at or below TotaleDocumento, and negative values are
            // accepted.
            get { return GetValue<decimal>(AccontoProperty); }
            set { SetValue(AccontoProperty, value); }
        }
        /// <summary>
        /// Register the SpeseTrasporto property so it is known in the class.
        /// </summary>
        public static readonly PropertyData SpeseTrasportoProperty = RegisterProperty("SpeseTrasporto", typeof(decimal), null);

        /// <summary>
        /// Gets or sets the SpeseTrasporto value.
        /// </summary>
        public  decimal SpeseTrasporto
        {
            // SpeseTrasporto and SpeseTrasportoPercentuale do not derive from each other. Changing
            // the percentage leaves the amount unchanged.
            get { return GetValue<decimal>(SpeseTrasportoProperty); }
            set { SetValue(SpeseTrasportoProperty, value); }
        }
        /// <summary>
        /// Register the SpeseTrasportoPercentuale property so it is known in the class.
        /// </summary>
        public static readonly PropertyData SpeseTrasportoPercentualeProperty = RegisterProperty("SpeseTrasportoPercentuale", typeof(decimal), null);

        /// <summary>
        /// Gets or sets the SpeseTrasportoPercentuale value.
        /// </summary>
        public  decimal SpeseTrasportoPercentuale
        {
            // Nothing here limits the range, so values below 0 or above 100 are stored as given.
            get { return GetValue<decimal>(SpeseTrasportoPercentualeProperty); }
            set { SetValue(SpeseTrasportoPercentualeProperty, value); }
        }
        /// <summary>
        /// Register the SpeseAccessorie property so it is known in the class.
        /// </summary>
        public static readonly PropertyData SpeseAccessorieProperty = RegisterProperty("SpeseAccessorie", typeof(decimal), null);

        /// <summary>
        /// Gets or sets the SpeseAccessorie value.
        /// </summary>
        public  decimal SpeseAccessorie
        {
            // Each expense field is stored on its own. None of them is added into the totals by
            // this class.
            get { return GetValue<decimal>(SpeseAccessorieProperty); }
            set { SetValue(SpeseAccessorieProperty, value); }
        }
        /// <summary>
        /// Register the SpeseIncasso property so it is known in the class.
        /// </summary>
        public static readonly PropertyData SpeseIncassoProperty = RegisterProperty("SpeseIncasso", typeof(decimal), null);

        /// <summary>
        /// Gets or sets the SpeseIncasso value.
        /// </summary>
        public  decimal SpeseIncasso
        {
            get { return GetValue<decimal>(SpeseIncassoProperty); }
            set { SetValue(SpeseIncassoProperty, value); }
        }
        /// <summary>
        /// Register the SpeseArt15 property so it is known in the class.
        /// </summary>
        public static readonly PropertyData SpeseArt15Property = RegisterProperty("SpeseArt15", typeof(decimal), null);

        /// <summary>
        /// Gets or sets the SpeseArt15 value.
        /// </summary>
        public  decimal SpeseArt15
        {
            get { return GetValue<decimal>(SpeseArt15Property); }
            set { SetValue(SpeseArt15Property, value); }
        }
        /// <summary>
        /// Register the SpeseImballo property so it is known in the class.
        /// </summary>
        public static readonly PropertyData SpeseImballoProperty = RegisterProperty("SpeseImballo", typeof(decimal), null);

        /// <summary>
        /// Gets or sets the SpeseImballo value.
        /// </summary>
        public  decimal SpeseImballo
        {
            get { return GetValue<decimal>(SpeseImballoProperty); }
            set { SetValue(SpeseImballoProperty, value); }
        }
        /// <summary>
        /// Register the CodiceEsenzioneIva property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceEsenzioneIvaProperty = RegisterProperty("CodiceEsenzioneIva", typeof(string), null);

        /// <summary>
        /// Gets or sets the CodiceEsenzioneIva value.
        /// </summary>
        public  string CodiceEsenzioneIva
        {
            // Held as a code string. No check here that it matches any known exemption.
            get { return GetValue<string>(CodiceEsenzioneIvaProperty); }
            set { SetValue(CodiceEsenzioneIvaProperty, value); }
        }
        /// <summary>
        /// Register the Sconto1 property so it is known in the class.
        /// </summary>
        public static readonly PropertyData Sconto1Property = RegisterProperty("Sconto1", typeof(decimal), null);

        /// <summary>
        /// Gets or sets the Sconto1 value.
        /// </summary>
        public  decimal Sconto1
        {
            // The five discounts are independent decimals. Nothing here combines them, so how they
            // apply together is decided by whoever reads them.
            get { return GetValue<decimal>(Sconto1Property); }
            set { SetValue(Sconto1Property, value); }
        }
        /// <summary>
        /// Register the Sconto2 property so it is known in the class.
        /// </summary>
        public static readonly PropertyData Sconto2Property = RegisterProperty("Sconto2", typeof(decimal), null);

        /// <summary>
        /// Gets or sets the Sconto2 value.
        /// </summary>
        public  decimal Sconto2
        {
            get { return GetValue<decimal>(Sconto2Property); }
            set { SetValue(Sconto2Property, value); }
        }
        /// <summary>
        /// Register the Sconto3 property so it is known in the class.
        /// </summary>
        public static readonly PropertyData Sconto3Property = RegisterProperty("Sconto3", typeof(decimal), null);

        /// <summary>
        /// Gets or sets the Sconto3 value.
        /// </summary>
        public  decimal Sconto3
        {
            get { return GetValue<decimal>(Sconto3Property); }
            set { SetValue(Sconto3Property, value); }
        }
        /// <summary>
        /// Register the Sconto4 property so it is known in the class.
        /// </summary>
        public static readonly PropertyData Sconto4Property = RegisterProperty("Sconto4", typeof(decimal), null);

        /// <summary>
        /// Gets or sets the Sconto4 value.
        /// </summary>
        public  decimal Sconto4
        {
            get { return GetValue<decimal>(Sconto4Property); }
            set { SetValue(Sconto4Property, value); }
        }
        /// <summary>
        /// Register the Sconto5 property so it is known in the class.
        /// </summary>
        public static readonly PropertyData Sconto5Property = RegisterProperty("Sconto5", typeof(decimal), null);

        /// <summary>
        /// Gets or sets the Sconto5 value.
        /// </summary>
        public  decimal Sconto5
        {
            get { return GetValue<decimal>(Sconto5Property); }
            set { SetValue(Sconto5Property, value); }
        }
        /// <summary>
        /// Register the TipoDocumento property so it is known in the class.
        /// </summary>
        public static readonly PropertyData TipoDocumentoProperty = RegisterProperty("TipoDocumento", typeof(string), null);

        /// <summary>
        /// Gets or sets the TipoDocumento value.
        /// </summary>
        public  string TipoDocumento
        {
            // TipoDocumento has no fixed set of values here. Any string, null or empty is
            // accepted.
            get { return GetValue<string>(TipoDocumentoProperty); }
            set { SetValue(TipoDocumentoProperty, value); }
        }
        /// <summary>
        /// Register the CodiceCausaleMagazzino property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceCausaleMagazzinoProperty = RegisterProperty("CodiceCausaleMagazzino", typeof(string), null);

        /// <summary>
        /// Gets or sets the CodiceCausaleMagazzino value.
        /// </summary>
        public  string CodiceCausaleMagazzino
        {
            get { return GetValue<string>(CodiceCausaleMagazzinoProperty); }
            set { SetValue(CodiceCausaleMagazzinoProperty, value); }
        }
        /// <summary>
        /// Register the CodiceCausaleContabile property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceCausaleContabileProperty = RegisterProperty("CodiceCausaleContabile", typeof(string), null);

        /// <summary>
        /// Gets or sets the CodiceCausaleContabile value.
        /// </summary>
        public  string CodiceCausaleContabile
        {
            get { return GetValue<string>(CodiceCausaleContabileProperty); }
            set { SetValue(CodiceCausaleContabileProperty, value); }
        }
        /// <summary>
        /// Register the IDMagazzino property so it is known in the class.
        /// </summary>
        public static readonly PropertyData IDMagazzinoProperty = RegisterProperty("IDMagazzino", typeof(int), null);

        /// <summary>
        /// Gets or sets the IDMagazzino value.
        /// </summary>
        public  int IDMagazzino
        {
            // An int, like CodiceDestinazione. Zero is also what an unset value type reads as, so
            // zero cannot be told apart from not set.
            get { return GetValue<int>(IDMagazzinoProperty); }
            set { SetValue(IDMagazzinoProperty, value); }
        }
        /// <summary>
        /// Register the Porto property so it is known in the class.
        /// </summary>
        public static readonly PropertyData PortoProperty = RegisterProperty("Porto", typeof(string), null);

        /// <summary>
        /// Gets or sets the Porto value.
        /// </summary>
        public  string Porto
        {
            get { return GetValue<string>(PortoProperty); }
            set { SetValue(PortoProperty, value); }
        }
        /// <summary>
        /// Register the AspettoBeni property so it is known in the class.
        /// </summary>
        public static readonly PropertyData AspettoBeniProperty = RegisterProperty("AspettoBeni", typeof(string), null);

        /// <summary>
        /// Gets or sets the AspettoBeni value.
        /// </summary>
        public  string AspettoBeni
        {
            get { return GetValue<string>(AspettoBeniProperty); }
            set { SetValue(AspettoBeniProperty, value); }
        }
        /// <summary>
        /// Register the Peso property so it is known in the class.
        /// </summary>
        public static readonly PropertyData PesoProperty = RegisterProperty("Peso", typeof(decimal), null);

        /// <summary>
        /// Gets or sets the Peso value.
        /// </summary>
        public  decimal Peso
        {
            // Decimal here but double in TmpListaPeso.Peso. Moving a value between them needs an
            // explicit cast, and a NaN or infinite double throws OverflowException when converted
            // to decimal.
            get { return GetValue<decimal>(PesoProperty); }
            set { SetValue(PesoProperty, value); }
        }
        /// <summary>
        /// Register the NumeroColli property so it is known in the class.
        /// </summary>
        public static readonly PropertyData NumeroColliProperty = RegisterProperty("NumeroColli", typeof(int), null);

        /// <summary>
        /// Gets or sets the NumeroColli value.
        /// </summary>
        public  int NumeroColli
        {
            // No lower bound is enforced. Zero and negative counts are stored as given.
            get { return GetValue<int>(NumeroColliProperty); }
            set { SetValue(NumeroColliProperty, value); }
        }
        /// <summary>
        /// Register the Note property so it is known in the class.
        /// </summary>
        public static readonly PropertyData NoteProperty = RegisterProperty("Note", typeof(string), null);

        /// <summary>
        /// Gets or sets the Note value.
        /// </summary>
        public  string Note
        {
            get { return GetValue<string>(NoteProperty); }
            set { SetValue(NoteProperty, value); }
        }
        /// <summary>
        /// Register the DataOraTrasporto property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DataOraTrasportoProperty = RegisterProperty("DataOraTrasporto", typeof(DateTime?), null);

        /// <summary>
        /// Gets or sets the DataOraTrasporto value.
        /// </summary>
        public  DateTime? DataOraTrasporto
        {
            // Carries date and time together, unlike the date-only use its neighbours may get.
            // Nothing here truncates it.
            get { return GetValue<DateTime?>(DataOraTrasportoProperty); }
            set { SetValue(DataOraTrasportoProperty, value); }
        }
        /// <summary>
        /// Register the DataInizioPagamento property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DataInizioPagamentoProperty = RegisterProperty("DataInizioPagamento", typeof(DateTime?), null);

        /// <summary>
        /// Gets or sets the DataInizioPagamento value.
        /// </summary>
        public  DateTime? DataInizioPagamento
        {
            get { return GetValue<DateTime?>(DataInizioPagamentoProperty); }
            set { SetValue(DataInizioPagamentoProperty, value); }
        }
        /// <summary>
        /// Register the CodiceAzienda property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceAziendaProperty = RegisterProperty("CodiceAzienda", typeof(string), null);

        /// <summary>
        /// Gets or sets the CodiceAzienda value.
        /// </summary>
        public  string CodiceAzienda
        {
            get { return GetValue<string>(CodiceAziendaProperty); }
            set { SetValue(CodiceAziendaProperty, value); }
        }
        /// <summary>
        /// Register the IDDocumentoRiferimento property so it is known in the class.
        /// </summary>
        public static readonly PropertyData IDDocumentoRiferimentoProperty = RegisterProperty("IDDocumentoRiferimento", typeof(long), null);

        /// <summary>
        /// Gets or sets the IDDocumentoRiferimento value.
        /// </summary>
        public  long IDDocumentoRiferimento
        {
            // A plain long with no link kept to any loaded object. Zero and unknown IDs are
            // accepted.
            get { return GetValue<long>(IDDocumentoRiferimentoProperty); }
            set { SetValue(IDDocumentoRiferimentoProperty, value); }
        }
        /// <summary>
        /// Register the CodiceFornitore property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceFornitoreProperty = RegisterProperty("CodiceFornitore", typeof(string), null);

        /// <summary>
        /// Gets or sets the CodiceFornitore value.
        /// </summary>
        public  string CodiceFornitore
        {
            get { return GetValue<string>(CodiceFornitoreProperty); }
            set { SetValue(CodiceFornitoreProperty, value); }
        }
        /// <summary>
        /// Register the LockedBy property so it is known in the class.
        /// </summary>
        public static readonly PropertyData LockedByProperty = RegisterProperty("LockedBy", typeof(string), null);

        /// <summary>
        /// Gets or sets the LockedBy value.
        /// </summary>
        public  string LockedBy
        {
            // LockedBy and IsLocked are set independently. Clearing IsLocked does not clear
            // LockedBy, and setting it does not fill LockedBy in.
            get { return GetValue<string>(LockedByProperty); }
            set { SetValue(LockedByProperty, value); }
        }
        /// <summary>
        /// Register the IsLocked property so it is known in the class.
        /// </summary>
        public static readonly PropertyData IsLockedProperty = RegisterProperty("IsLocked", typeof(bool), null);

        /// <summary>
        /// Gets or sets the IsLocked value.
        /// </summary>
        public  bool IsLocked
        {
            // A flag on this object only. Setting it here does not by itself stop another instance
            // of the same record from being edited.
            get { return GetValue<bool>(IsLockedProperty); }
            set { SetValue(IsLockedProperty, value); }
        }
        #endregion

        #region Validation
        /// <summary>
        /// Validates the field values.
        /// </summary>
        /// <param name="validationResults"></param>
        /// <remarks>
        /// Please see "http://docs.catelproject.com/1.2/catel-data/validation/" for more details.
        /// </remarks>
        protected override void ValidateFields(List<IFieldValidationResult> validationResults)
        {
        }

        /// <summary>
        /// Validates the business rules.
        /// </summary>
        /// <param name="validationResults"></param>
        /// <remarks>
        /// Please see "http://docs.catelproject.com/1.2/catel-data/validation/" for more details.
        /// </remarks>
        protected override void ValidateBusinessRules(List<IBusinessRuleValidationResult> validationResults)
        {
        }
        #endregion
    }
}
