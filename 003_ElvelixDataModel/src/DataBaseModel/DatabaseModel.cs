/*
 * Defines five data records (Clienti, ClientiTrasporti, ContrattiFornitore, ControPartite and
 * EmailExporter) on top of Catel's ModelBase. Every property works the same way. A public static
 * PropertyData field is registered once through RegisterProperty with a name and a type. The CLR
 * property's getter and setter then read and write through GetValue/SetValue, keyed by that field.
 * Values therefore live in the ModelBase's internal property store, not in backing fields. None of
 * the classes refers to another, and all five leave both Catel validation hooks empty, so no
 * instance ever reports a field or business-rule error from this code.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using Catel.Data;
using System.ComponentModel.DataAnnotations;
using System.Windows;

namespace Elvelix.DataModel.DataBaseModel
{
#region Clienti
    /// <summary>
    /// Record of customer settings: codes for price list, payment, bank, shipping, VAT exemption,
    /// accounting reason and port, plus numeric fields for credit and transport costs. Marked
    /// Serializable and paired with the protected (SerializationInfo, StreamingContext) constructor
    /// so .NET runtime serialization can rebuild it. A new property needs three matching pieces:
    /// the CLR property, a PropertyData field, and a RegisterProperty call whose name string equals
    /// the property name.
    /// </summary>
    [Serializable]
    public class Clienti : ModelBase
    {
        #region Constructors

        /// <summary>
        /// Adds no state of its own; ModelBase sets up the property store that the registered
        /// PropertyData fields describe.
        /// </summary>
        public Clienti()
        {
        }

        /// <summary>
        /// Deserialization constructor; it forwards to ModelBase so the base class restores the
        /// stored property values. It is protected because only the serialization machinery and
        /// subclasses should call it.
        /// </summary>
        protected Clienti(SerializationInfo info, StreamingContext context)
           : base(info, context)
        {
        }

        #endregion


        /// <summary>
        /// Reads and writes go through the shared property store rather than a field, so a set
        /// passes through ModelBase's SetValue. That is where Catel raises its change notification.
        /// </summary>
        public string Codice
        {
            get { return GetValue<string>(CodiceProperty); }
            set { SetValue(CodiceProperty, value); }
        }
        public string Listino
        {
            get { return GetValue<string>(ListinoProperty); }
            set { SetValue(ListinoProperty, value); }

        }

        /// <summary>
        /// Stored as double, while the similarly named IDTipoDocumento in ContrattiFornitore is an
        /// int. The GetValue&lt;double&gt; type argument must stay equal to the typeof(double) used
        /// in CodiceTipoDocumentoProperty; changing one without the other makes the getter ask for
        /// a type the store does not hold.
        /// </summary>
        public double CodiceTipoDocumento
        {
            get { return GetValue<double>(CodiceTipoDocumentoProperty); }
            set { SetValue(CodiceTipoDocumentoProperty, value); }
        }

        public string Agente1
        {
            get { return GetValue<string>(Agente1Property); }
            set { SetValue(Agente1Property, value); }
        }

        public string CodicePagamento
        {
            get { return GetValue<string>(CodicePagamentoProperty); }
            set { SetValue(CodicePagamentoProperty, value); }
        }

        public string Banca
        {
            get { return GetValue<string>(BancaProperty); }
            set { SetValue(BancaProperty, value); }
        }

        /// <summary>
        /// A double with no range check. ValidateFields below is empty, so negative or fractional
        /// values are accepted as set.
        /// </summary>
        public double Fido
        {
            get { return GetValue<double>(FidoProperty); }
            set { SetValue(FidoProperty, value); }
        }

        public string CodiceSpedizione
        {
            get { return GetValue<string>(CodiceSpedizioneProperty); }
            set { SetValue(CodiceSpedizioneProperty, value); }
        }

        /// <summary>
        /// An int, unlike the double SpeseTrasportoFisse. Fractional percentages cannot be held,
        /// and a value such as 12.5 must be rounded by the caller before assignment.
        /// </summary>
        public int SpeseTrasportoPercentuali
        {
            get { return GetValue<int>(SpeseTrasportoPercentualiProperty); }
            set { SetValue(SpeseTrasportoPercentualiProperty, value); }
        }
        public double SpeseTrasportoFisse
        {
            get { return GetValue<double>(SpeseTrasportoFisseProperty); }
            set { SetValue(SpeseTrasportoFisseProperty, value); }
        }
        public string CodiceEsenzioneIva
        {
            get { return GetValue<string>(CodiceEsenzioneIvaProperty); }
            set { SetValue(CodiceEsenzioneIvaProperty, value); }
        }
        public string CausaleContabile
        {
            get { return GetValue<string>(CausaleContabileProperty); }
            set { SetValue(CausaleContabileProperty, value); }
        }
        public string Porto
        {
            get { return GetValue<string>(PortoProperty); }
            set { SetValue(PortoProperty, value); }
        }

        #region Validation
        /// <summary>
        /// Empty override: nothing is added to validationResults, so field-level validation of a
        /// Clienti always ends with zero errors. Field checks would go here as entries appended to
        /// the list.
        /// </summary>
        protected override void ValidateFields(List<IFieldValidationResult> validationResults)
        {
        }

        /// <summary>
        /// Empty as well, so no cross-field business rule is ever enforced at the model level for
        /// this class.
        /// </summary>
        protected override void ValidateBusinessRules(List<IBusinessRuleValidationResult> validationResults)
        {
        }
        #endregion

        /// <summary>
        /// Static readonly registrations run when the type initializes, before any instance
        /// constructor. The properties above can use these fields even though they are declared
        /// after them. The string "Codice" is the key ModelBase uses, so it must keep matching the
        /// CLR property name.
        /// </summary>
        public static readonly PropertyData CodiceProperty =
           RegisterProperty("Codice", typeof(string));

        public static readonly PropertyData ListinoProperty =
        RegisterProperty("Listino", typeof(string));

        public static readonly PropertyData CodiceTipoDocumentoProperty =
            RegisterProperty("CodiceTipoDocumento", typeof(double));

        public static readonly PropertyData Agente1Property =
        RegisterProperty("Agente1", typeof(string));

        public static readonly PropertyData CodicePagamentoProperty =
        RegisterProperty("CodicePagamento", typeof(string));

        public static readonly PropertyData BancaProperty =
        RegisterProperty("Banca", typeof(string));

        public static readonly PropertyData FidoProperty =
        RegisterProperty("Fido", typeof(double));

        public static readonly PropertyData CodiceSpedizioneProperty =
        RegisterProperty("CodiceSpedizione", typeof(string));

        /// <summary>
        /// Registered as int to match the getter's GetValue&lt;int&gt;; the two must agree.
        /// </summary>
        public static readonly PropertyData SpeseTrasportoPercentualiProperty =
        RegisterProperty("SpeseTrasportoPercentuali", typeof(int));

        public static readonly PropertyData SpeseTrasportoFisseProperty =
        RegisterProperty("SpeseTrasportoFisse", typeof(double));

        public static readonly PropertyData CodiceEsenzioneIvaProperty =
        RegisterProperty("CodiceEsenzioneIva", typeof(string));

        public static readonly PropertyData CausaleContabileProperty =
        RegisterProperty("CausaleContabile", typeof(string));

        public static readonly PropertyData PortoProperty =
        RegisterProperty("Porto", typeof(string));

    }
    #endregion
    #region ClientiTrasporti
    /// <summary>
    /// Record linking a customer or supplier code to a destination and a transport code, with
    /// delivery and shipping days. Every member is a string, including the two day fields, so day
    /// values are kept as entered text, not as dates or numbers.
    /// </summary>
    [Serializable]
    public class ClientiTrasporti : ModelBase
    {
        #region Constructors

        public ClientiTrasporti()
        {
        }

        /// <summary>
        /// Same serialization pattern as Clienti: the base constructor restores the registered
        /// values from info.
        /// </summary>
        protected ClientiTrasporti(SerializationInfo info, StreamingContext context)
           : base(info, context)
        {
        }

        #endregion

        /// <summary>
        /// A single string code shared by customers and suppliers; this class itself gives no way
        /// to tell which kind a value refers to.
        /// </summary>
        public string CodiceClienteFornitore
        {
            get { return GetValue<string>(CodiceClienteFornitoreProperty); }
            set { SetValue(CodiceClienteFornitoreProperty, value); }
        }

        public string TipoTabella
        {
            get { return GetValue<string>(TipoTabellaProperty); }
            set { SetValue(TipoTabellaProperty, value); }
        }

        public string CodiceDestinazione
        {
            get { return GetValue<string>(CodiceDestinazioneProperty); }
            set { SetValue(CodiceDestinazioneProperty, value); }
        }

        public string CodiceTrasporto
        {
            get { return GetValue<string>(CodiceTrasportoProperty); }
            set { SetValue(CodiceTrasportoProperty, value); }
        }

        public string GiornoConsegna
        {
            get { return GetValue<string>(GiornoConsegnaProperty); }
            set { SetValue(GiornoConsegnaProperty, value); }
        }

        public string GiornoSpedizione
        {
            get { return GetValue<string>(GiornoSpedizioneProperty); }
            set { SetValue(GiornoSpedizioneProperty, value); }
        }


        #region Validation
        /// <summary>
        /// No validation: every combination of codes, empty or null ones included, is accepted.
        /// </summary>
        protected override void ValidateFields(List<IFieldValidationResult> validationResults)
        {
        }

        protected override void ValidateBusinessRules(List<IBusinessRuleValidationResult> validationResults)
        {
        }
        #endregion

        public static readonly PropertyData CodiceClienteFornitoreProperty =
           RegisterProperty("CodiceClienteFornitore", typeof(string));

        public static readonly PropertyData TipoTabellaProperty =
        RegisterProperty("TipoTabella", typeof(string));

        public static readonly PropertyData CodiceDestinazioneProperty =
        RegisterProperty("CodiceDestinazione", typeof(string));

        public static readonly PropertyData CodiceTrasportoProperty =
        RegisterProperty("CodiceTrasporto", typeof(string));

        public static readonly PropertyData GiornoConsegnaProperty =
        RegisterProperty("GiornoConsegna", typeof(string));

        public static readonly PropertyData GiornoSpedizioneProperty =
        RegisterProperty("GiornoSpedizione", typeof(string));
    }
    #endregion
    #region ContrattiFornitore
    /// <summary>
    /// Record of a supplier contract line. It holds numeric ids for contract, line, document type
    /// and brand, string ids for supplier, family and article code, and audit-style fields for
    /// record state, modification date and workstation user.
    /// </summary>
    [Serializable]
    public class ContrattiFornitore : ModelBase
    {
        #region Constructors

        public ContrattiFornitore()
        {
        }

        protected ContrattiFornitore(SerializationInfo info, StreamingContext context)
           : base(info, context)
        {
        }

        #endregion

        /// <summary>
        /// Unset int properties have no default supplied by this class; RegisterProperty is called
        /// without a default value.
        /// </summary>
        public int IDContrattiFornitore
        {
            get { return GetValue<int>(IDContrattiFornitoreProperty); }
            set { SetValue(IDContrattiFornitoreProperty, value); }
        }

        public int IDLinea
        {
            get { return GetValue<int>(IDLineaProperty); }
            set { SetValue(IDLineaProperty, value); }
        }

        /// <summary>
        /// Kept as a string, while the neighbouring ids IDLinea, IDTipoDocumento and IDMarchio are
        /// ints; code comparing these must respect each declared type.
        /// </summary>
        public string IDFornitore
        {
            get { return GetValue<string>(IDFornitoreProperty); }
            set { SetValue(IDFornitoreProperty, value); }
        }

        public int IDTipoDocumento
        {
            get { return GetValue<int>(IDTipoDocumentoProperty); }
            set { SetValue(IDTipoDocumentoProperty, value); }
        }

        public string CodiceInternoArticolo
        {
            get { return GetValue<string>(CodiceInternoArticoloProperty); }
            set { SetValue(CodiceInternoArticoloProperty, value); }
        }

        public string IDFamiglia
        {
            get { return GetValue<string>(IDFamigliaProperty); }
            set { SetValue(IDFamigliaProperty, value); }
        }

        public int IDMarchio
        {
            get { return GetValue<int>(IDMarchioProperty); }
            set { SetValue(IDMarchioProperty, value); }
        }

        public string IDCodiceArticoloLinea
        {
            get { return GetValue<string>(IDCodiceArticoloLineaProperty); }
            set { SetValue(IDCodiceArticoloLineaProperty, value); }
        }

        public string StatoRecord
        {
            get { return GetValue<string>(StatoRecordProperty); }
            set { SetValue(StatoRecordProperty, value); }
        }

        /// <summary>
        /// Nullable, so a record can exist with no modification date; readers must handle null
        /// before using the value.
        /// </summary>
        public DateTime? DataModifica
        {
            get { return GetValue<DateTime?>(DataModificaProperty); }
            set { SetValue(DataModificaProperty, value); }
        }

        public string WorkstationUtente
        {
            get { return GetValue<string>(WorkstationUtenteProperty); }
            set { SetValue(WorkstationUtenteProperty, value); }
        }


        #region Validation
        /// <summary>
        /// Empty, so a contract with null or zero ids still validates without errors.
        /// </summary>
        protected override void ValidateFields(List<IFieldValidationResult> validationResults)
        {
        }

        protected override void ValidateBusinessRules(List<IBusinessRuleValidationResult> validationResults)
        {
        }
        #endregion

        public static readonly PropertyData IDContrattiFornitoreProperty =
            RegisterProperty("IDContrattiFornitore", typeof(int));

        public static readonly PropertyData IDLineaProperty =
        RegisterProperty("IDLinea", typeof(int));

        public static readonly PropertyData IDFornitoreProperty =
        RegisterProperty("IDFornitore", typeof(string));

        public static readonly PropertyData IDTipoDocumentoProperty =
        RegisterProperty("IDTipoDocumento", typeof(int));

        public static readonly PropertyData CodiceInternoArticoloProperty =
        RegisterProperty("CodiceInternoArticolo", typeof(string));

        public static readonly PropertyData IDFamigliaProperty =
        RegisterProperty("IDFamiglia", typeof(string));

        public static readonly PropertyData IDMarchioProperty =
        RegisterProperty("IDMarchio", typeof(int));

        public static readonly PropertyData IDCodiceArticoloLineaProperty =
        RegisterProperty("IDCodiceArticoloLinea", typeof(string));

        public static readonly PropertyData StatoRecordProperty =
        RegisterProperty("StatoRecord", typeof(string));

        /// <summary>
        /// Registered as DateTime? so that null is a legal stored value; registering plain DateTime
        /// here would clash with the getter's GetValue&lt;DateTime?&gt;.
        /// </summary>
        public static readonly PropertyData DataModificaProperty =
        RegisterProperty("DataModifica", typeof(DateTime?));

        public static readonly PropertyData WorkstationUtenteProperty =
        RegisterProperty("WorkstationUtente", typeof(string));
    }
    #endregion
    #region ControPartite
    /// <summary>
    /// Record of accounting reason codes (invoice, credit note, debit note, collection, bills, four
    /// free ones) and VAT codes (article 15, packing, transport, miscellaneous, two free ones). All
    /// fifteen properties are strings and none is checked.
    /// </summary>
    [Serializable]
    public class ControPartite : ModelBase
    {
        #region Constructors

        public ControPartite()
        {
        }

        /// <summary>
        /// Deserialization constructor, delegating the restore of all fifteen values to ModelBase.
        /// </summary>
        protected ControPartite(SerializationInfo info, StreamingContext context)
           : base(info, context)
        {
        }

        #endregion

        public string CausaleFattura
        {
            get { return GetValue<string>(CausaleFatturaProperty); }
            set { SetValue(CausaleFatturaProperty, value); }
        }

        public string CausaleNotaCredito
        {
            get { return GetValue<string>(CausaleNotaCreditoProperty); }
            set { SetValue(CausaleNotaCreditoProperty, value); }
        }

        public string CausaleNoteAddebito
        {
            get { return GetValue<string>(CausaleNoteAddebitoProperty); }
            set { SetValue(CausaleNoteAddebitoProperty, value); }
        }

        public string CausaleIncasso
        {
            get { return GetValue<string>(CausaleIncassoProperty); }
            set { SetValue(CausaleIncassoProperty, value); }
        }

        public string CausaleEffetti
        {
            get { return GetValue<string>(CausaleEffettiProperty); }
            set { SetValue(CausaleEffettiProperty, value); }
        }

        /// <summary>
        /// The four numbered free slots, CausaleLibera1 to 4, are independent properties with
        /// separate registrations. Adding a fifth means adding both a property and a
        /// RegisterProperty entry.
        /// </summary>
        public string CausaleLibera1
        {
            get { return GetValue<string>(CausaleLibera1Property); }
            set { SetValue(CausaleLibera1Property, value); }
        }

        public string CausaleLibera2
        {
            get { return GetValue<string>(CausaleLibera2Property); }
            set { SetValue(CausaleLibera2Property, value); }
        }

        public string CausaleLibera3
        {
            get { return GetValue<string>(CausaleLibera3Property); }
            set { SetValue(CausaleLibera3Property, value); }
        }

        public string CausaleLibera4
        {
            get { return GetValue<string>(CausaleLibera4Property); }
            set { SetValue(CausaleLibera4Property, value); }
        }

        /// <summary>
        /// VAT code fields begin here; like the reason codes they are plain strings with no format
        /// enforced by this class.
        /// </summary>
        public string CodiceIvaArt15
        {
            get { return GetValue<string>(CodiceIvaArt15Property); }
            set { SetValue(CodiceIvaArt15Property, value); }
        }

        public string CodiceIvaSpeseImballo
        {
            get { return GetValue<string>(CodiceIvaSpeseImballoProperty); }
            set { SetValue(CodiceIvaSpeseImballoProperty, value); }
        }

        public string CodiceIvaSpeseTrasporto
        {
            get { return GetValue<string>(CodiceIvaSpeseTrasportoProperty); }
            set { SetValue(CodiceIvaSpeseTrasportoProperty, value); }
        }

        public string CodiceIvaSpeseVarie
        {
            get { return GetValue<string>(CodiceIvaSpeseVarieProperty); }
            set { SetValue(CodiceIvaSpeseVarieProperty, value); }
        }

        public string CodiceIvaLibera1
        {
            get { return GetValue<string>(CodiceIvaLibera1Property); }
            set { SetValue(CodiceIvaLibera1Property, value); }
        }

        public string CodiceIvaLibera2
        {
            get { return GetValue<string>(CodiceIvaLibera2Property); }
            set { SetValue(CodiceIvaLibera2Property, value); }
        }


        #region Validation
        /// <summary>
        /// Empty; ControPartite never reports field errors.
        /// </summary>
        protected override void ValidateFields(List<IFieldValidationResult> validationResults)
        {
        }

        protected override void ValidateBusinessRules(List<IBusinessRuleValidationResult> validationResults)
        {
        }
        #endregion

        public static readonly PropertyData CausaleFatturaProperty =
            RegisterProperty("CausaleFattura", typeof(string));

        public static readonly PropertyData CausaleNotaCreditoProperty =
        RegisterProperty("CausaleNotaCredito", typeof(string));

        public static readonly PropertyData CausaleNoteAddebitoProperty =
        RegisterProperty("CausaleNoteAddebito", typeof(string));

        public static readonly PropertyData CausaleIncassoProperty =
        RegisterProperty("CausaleIncasso", typeof(string));

        public static readonly PropertyData CausaleEffettiProperty =
        RegisterProperty("CausaleEffetti", typeof(string));

        public static readonly PropertyData CausaleLibera1Property =
        RegisterProperty("CausaleLibera1", typeof(string));

        public static readonly PropertyData CausaleLibera2Property =
        RegisterProperty("CausaleLibera2", typeof(string));

        public static readonly PropertyData CausaleLibera3Property =
        RegisterProperty("CausaleLibera3", typeof(string));

        public static readonly PropertyData CausaleLibera4Property =
        RegisterProperty("CausaleLibera4", typeof(string));

        public static readonly PropertyData CodiceIvaArt15Property =
        RegisterProperty("CodiceIvaArt15", typeof(string));

        public static readonly PropertyData CodiceIvaSpeseImballoProperty =
        RegisterProperty("CodiceIvaSpeseImballo", typeof(string));

        public static readonly PropertyData CodiceIvaSpeseTrasportoProperty =
        RegisterProperty("CodiceIvaSpeseTrasporto", typeof(string));

        public static readonly PropertyData CodiceIvaSpeseVarieProperty =
        RegisterProperty("CodiceIvaSpeseVarie", typeof(string));

        public static readonly PropertyData CodiceIvaLibera1Property =
        RegisterProperty("CodiceIvaLibera1", typeof(string));

        public static readonly PropertyData CodiceIvaLibera2Property =
        RegisterProperty("CodiceIvaLibera2", typeof(string));
    }
    #endregion
    #region EmailExporter
    /// <summary>
    /// Record describing a file export: target program, path, file name, recipient code, export
    /// type, document type and supplier. It also carries the same record-state, modification-date
    /// and workstation-user fields as ContrattiFornitore, declared separately in each class.
    /// </summary>
    [Serializable]
    public class EmailExporter : ModelBase
    {
        #region Constructors

        public EmailExporter()
        {
        }

        protected EmailExporter(SerializationInfo info, StreamingContext context)
           : base(info, context)
        {
        }

        #endregion

        /// <summary>
        /// Integer identifier of the export entry; no uniqueness is checked in this class.
        /// </summary>
        public int IDEmailExporter
        {
            get { return GetValue<int>(IDEmailExporterProperty); }
            set { SetValue(IDEmailExporterProperty, value); }
        }
        public string StatoRecord
        {

            get { return GetValue<string>(StatoRecordProperty); }
            set { SetValue(StatoRecordProperty, value); }

        }

        /// <summary>
        /// Nullable like its counterpart in ContrattiFornitore, so an entry can lack a modification
        /// date.
        /// </summary>
        public DateTime? DataModifica
        {

            get { return GetValue<DateTime?>(DataModificaProperty); }
            set { SetValue(DataModificaProperty, value); }

        }
        public string WorkstationUtente
        {

            get { return GetValue<string>(WorkstationUtenteProperty); }
            set { SetValue(WorkstationUtenteProperty, value); }

        }
        public string TipoDocumento
        {

            get { return GetValue<string>(TipoDocumentoProperty); }
            set { SetValue(TipoDocumentoProperty, value); }

        }
        public string IDFornitore
        {

            get { return GetValue<string>(IDFornitoreProperty); }
            set { SetValue(IDFornitoreProperty, value); }

        }

        public string Programma
        {
            get { return GetValue<string>(ProgrammaProperty); }
            set { SetValue(ProgrammaProperty, value); }
        }

        /// <summary>
        /// The getter and setter use PathProperty, whose registered name is "PathFile". The string
        /// passed to RegisterProperty, not the C# field name, is what must match this property.
        /// </summary>
        public string PathFile
        {
            get { return GetValue<string>(PathProperty); }
            set { SetValue(PathProperty, value); }
        }
        public string NomeFile
        {
            get { return GetValue<string>(NomeFileProperty); }
            set { SetValue(NomeFileProperty, value); }
        }
        public string CodiceDestinatario
        {
            get { return GetValue<string>(CodiceDestinatarioProperty); }
            set { SetValue(CodiceDestinatarioProperty, value); }
        }
        public string TipoEsportazione
        {
            get { return GetValue<string>(TipoEsportazioneProperty); }
            set { SetValue(TipoEsportazioneProperty, value); }
        }

        #region Validation
        /// <summary>
        /// Empty; paths, file names and codes are accepted without any check, including null or
        /// empty strings.
        /// </summary>
        protected override void ValidateFields(List<IFieldValidationResult> validationResults)
        {
        }

        /// <summary>
        /// No business rules, so no consistency is enforced between, for example, PathFile and
        /// NomeFile.
        /// </summary>
        protected override void ValidateBusinessRules(List<IBusinessRuleValidationResult> validationResults)
        {
        }
        #endregion

        public static readonly PropertyData IDEmailExporterProperty =
           RegisterProperty("IDEmailExporter", typeof(int));

        public static readonly PropertyData StatoRecordProperty =
           RegisterProperty("StatoRecord", typeof(string));

        public static readonly PropertyData DataModificaProperty =
           RegisterProperty("DataModifica", typeof(DateTime?));

        public static readonly PropertyData WorkstationUtenteProperty =
           RegisterProperty("WorkstationUtente", typeof(string));

        public static readonly PropertyData TipoDocumentoProperty =
            RegisterProperty("TipoDocumento", typeof(string));

        public static readonly PropertyData IDFornitoreProperty =
          RegisterProperty("IDFornitore", typeof(string));

        public static readonly PropertyData ProgrammaProperty =
        RegisterProperty("Programma", typeof(string));

        /// <summary>
        /// The field is named PathProperty, but the key is "PathFile". Renaming the PathFile
        /// property would require changing this string too, while the field name can stay as it is.
        /// </summary>
        public static readonly PropertyData PathProperty =
        RegisterProperty("PathFile", typeof(string));

        public static readonly PropertyData NomeFileProperty =
        RegisterProperty("NomeFile", typeof(string));

        public static readonly PropertyData CodiceDestinatarioProperty =
        RegisterProperty("CodiceDestinatario", typeof(string));

        /// <summary>
        /// Last registration of the file; like every other registration here it gives only a name
        /// and type, with no default value.
        /// </summary>
        public static readonly PropertyData TipoEsportazioneProperty =
        RegisterProperty("TipoEsportazione", typeof(string));
    }
    #endregion
}
