/*
 * Defines a Catel ModelBase model that holds a flat set of values: keys, record state and
 * timestamps, article codes, quantities, prices, VAT, five discounts, lot, commission, warehouse
 * and supplier fields. Each public property is a thin wrapper that reads and writes through
 * GetValue and SetValue with a static PropertyData registered at the end of the class, so values
 * are kept by Catel rather than in backing fields. No property derives its value from another, and
 * both validation overrides leave the result list untouched, so any consistency between related
 * fields must come from the code that fills the model.
 */
using System;
using System.Collections.Generic;
using Catel.Data;
using System.Runtime.Serialization;
using Catel;

namespace Elvelix.DataModel.DataBaseModel
{
    #region Models
    /// <summary>
    /// Together with the protected constructor that takes SerializationInfo and StreamingContext,
    /// this lets serialization that rebuilds objects through that constructor pattern recreate the
    /// model, handing all the work to the ModelBase constructor.
    /// </summary>
    [Serializable]
    /// <summary>
    /// OrdineMultiploMovimenti model.
    /// </summary>
    public class OrdineMultiploMovimenti : ModelBase
    {
        #region Constructors

        
        /// <summary>
        /// Runs only the base constructor; no RegisterProperty call below passes a default value,
        /// so every property starts with whatever Catel supplies for a registration without one.
        /// </summary>
        public OrdineMultiploMovimenti()
            : base()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="OrdineMultiploMovimenti" /> class.
        /// </summary>
        protected OrdineMultiploMovimenti(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }

        #endregion


            #region Properties
		/// <summary>
		/// The type argument of GetValue must match the type given to RegisterProperty for the same
		/// PropertyData, here Int64 in both places; changing the property type in one spot means
		/// changing it in the other too.
		/// </summary>
		public Int64 IDOrdineMultiploMovimenti
		{
			get { return GetValue<Int64>(IDOrdineMultiploMovimentiProperty); }
			// SetValue stores the value in Catel's property storage, which is also where the
			// model's property change notification is raised, so writes should go through this
			// setter rather than bypass it.
			set { SetValue(IDOrdineMultiploMovimentiProperty, value); }

		}
    

		/// <summary>
		/// A plain string; nothing in this class limits which values StatoRecord may take.
		/// </summary>
		public string StatoRecord
		{
			get { return GetValue<string>(StatoRecordProperty); }
			set { SetValue(StatoRecordProperty, value); }

		}
    

		/// <summary>
		/// Nullable, so an unset DataModifica reads as null, unlike the Decimal properties, which
		/// cannot hold null.
		/// </summary>
		public Nullable<DateTime> DataModifica
		{
			get { return GetValue<Nullable<DateTime>>(DataModificaProperty); }
			set { SetValue(DataModificaProperty, value); }

		}
    

		/// <summary>
		/// Stored as given; no format or length is enforced here.
		/// </summary>
		public string WorkstationUtente
		{
			get { return GetValue<string>(WorkstationUtenteProperty); }
			set { SetValue(WorkstationUtenteProperty, value); }

		}
    

		/// <summary>
		/// Also nullable and independent of DataModifica; neither date is set automatically when
		/// another property changes.
		/// </summary>
		public Nullable<DateTime> Data
		{
			get { return GetValue<Nullable<DateTime>>(DataProperty); }
			set { SetValue(DataProperty, value); }

		}
    

		/// <summary>
		/// Shares the Int64 width of IDOrdineMultiploMovimenti; this class does not check it
		/// against any other record.
		/// </summary>
		public Int64 IDOrdineMultiploTestate
		{
			get { return GetValue<Int64>(IDOrdineMultiploTestateProperty); }
			set { SetValue(IDOrdineMultiploTestateProperty, value); }

		}
    

		/// <summary>
		/// CodiceInternoArticolo and CodiceArticolo are two separate strings, and setting one never
		/// updates the other.
		/// </summary>
		public string CodiceInternoArticolo
		{
			get { return GetValue<string>(CodiceInternoArticoloProperty); }
			set { SetValue(CodiceInternoArticoloProperty, value); }

		}
    

		/// <summary>
		/// Not validated or looked up here; any string, including null, is accepted.
		/// </summary>
		public string CodiceArticolo
		{
			get { return GetValue<string>(CodiceArticoloProperty); }
			set { SetValue(CodiceArticoloProperty, value); }

		}
    

		public string Descrizione
		{
			get { return GetValue<string>(DescrizioneProperty); }
			set { SetValue(DescrizioneProperty, value); }

		}
    

		public string UnitaMisura
		{
			get { return GetValue<string>(UnitaMisuraProperty); }
			set { SetValue(UnitaMisuraProperty, value); }

		}
    

		/// <summary>
		/// Stored as Decimal so fractional quantities are kept exactly in base ten.
		/// </summary>
		public Decimal QuantitaPezzi
		{
			get { return GetValue<Decimal>(QuantitaPezziProperty); }
			set { SetValue(QuantitaPezziProperty, value); }

		}
    

		/// <summary>
		/// The quantity fields are independent: setting QuantitaCartoni to 3 and PezziXCartone to
		/// 12 leaves QuantitaPezzi unchanged, and any product of the two has to be written by the
		/// caller.
		/// </summary>
		public Decimal QuantitaCartoni
		{
			get { return GetValue<Decimal>(QuantitaCartoniProperty); }
			set { SetValue(QuantitaCartoniProperty, value); }

		}
    

		public Decimal PezziXCartone
		{
			get { return GetValue<Decimal>(PezziXCartoneProperty); }
			set { SetValue(PezziXCartoneProperty, value); }

		}
    

		/// <summary>
		/// QuantitaStrati and ColliXStrato, like the pallet pair below, are stored side by side
		/// with no arithmetic linking them.
		/// </summary>
		public Decimal QuantitaStrati
		{
			get { return GetValue<Decimal>(QuantitaStratiProperty); }
			set { SetValue(QuantitaStratiProperty, value); }

		}
    

		public Decimal ColliXStrato
		{
			get { return GetValue<Decimal>(ColliXStratoProperty); }
			set { SetValue(ColliXStratoProperty, value); }

		}
    

		/// <summary>
		/// QuantitaPedane and ColliXPedana follow the same rule: neither is derived from the other.
		/// </summary>
		public Decimal QuantitaPedane
		{
			get { return GetValue<Decimal>(QuantitaPedaneProperty); }
			set { SetValue(QuantitaPedaneProperty, value); }

		}
    

		public Decimal ColliXPedana
		{
			get { return GetValue<Decimal>(ColliXPedanaProperty); }
			set { SetValue(ColliXPedanaProperty, value); }

		}
    

		/// <summary>
		/// PezziTotale, PezziConsegnati, PezziNonConsegnati and PezziDaEvadere are four separate
		/// slots; nothing here subtracts one from another, so they can disagree if callers set them
		/// inconsistently.
		/// </summary>
		public Decimal PezziTotale
		{
			get { return GetValue<Decimal>(PezziTotaleProperty); }
			set { SetValue(PezziTotaleProperty, value); }

		}
    

		public Decimal PezziConsegnati
		{
			get { return GetValue<Decimal>(PezziConsegnatiProperty); }
			set { SetValue(PezziConsegnatiProperty, value); }

		}
    

		public Decimal PezziNonConsegnati
		{
			get { return GetValue<Decimal>(PezziNonConsegnatiProperty); }
			set { SetValue(PezziNonConsegnatiProperty, value); }

		}
    

		public Decimal PezziDaEvadere
		{
			get { return GetValue<Decimal>(PezziDaEvadereProperty); }
			set { SetValue(PezziDaEvadereProperty, value); }

		}
    

		/// <summary>
		/// Prezzo and Importo are not related by any calculation in this class.
		/// </summary>
		public Decimal Prezzo
		{
			get { return GetValue<Decimal>(PrezzoProperty); }
			set { SetValue(PrezzoProperty, value); }

		}
    

		public Decimal Importo
		{
			get { return GetValue<Decimal>(ImportoProperty); }
			set { SetValue(ImportoProperty, value); }

		}
    

		public string CodiceIva
		{
			get { return GetValue<string>(CodiceIvaProperty); }
			set { SetValue(CodiceIvaProperty, value); }

		}
    

		public string DescrizioneIva
		{
			get { return GetValue<string>(DescrizioneIvaProperty); }
			set { SetValue(DescrizioneIvaProperty, value); }

		}
    

		/// <summary>
		/// AliquotaIva and ImportoTotaleIva are stored independently; changing the rate does not
		/// recompute the amount.
		/// </summary>
		public Decimal AliquotaIva
		{
			get { return GetValue<Decimal>(AliquotaIvaProperty); }
			set { SetValue(AliquotaIvaProperty, value); }

		}
    

		public Decimal ImportoTotaleIva
		{
			get { return GetValue<Decimal>(ImportoTotaleIvaProperty); }
			set { SetValue(ImportoTotaleIvaProperty, value); }

		}
    

		/// <summary>
		/// Sconto1 to Sconto5 are five independent Decimal slots; none is applied to Prezzo or
		/// Importo here.
		/// </summary>
		public Decimal Sconto1
		{
			get { return GetValue<Decimal>(Sconto1Property); }
			set { SetValue(Sconto1Property, value); }

		}
    

		public Decimal Sconto2
		{
			get { return GetValue<Decimal>(Sconto2Property); }
			set { SetValue(Sconto2Property, value); }

		}
    

		public Decimal Sconto3
		{
			get { return GetValue<Decimal>(Sconto3Property); }
			set { SetValue(Sconto3Property, value); }

		}
    

		public Decimal Sconto4
		{
			get { return GetValue<Decimal>(Sconto4Property); }
			set { SetValue(Sconto4Property, value); }

		}
    

		public Decimal Sconto5
		{
			get { return GetValue<Decimal>(Sconto5Property); }
			set { SetValue(Sconto5Property, value); }

		}
    

		/// <summary>
		/// QuantitaSconto and ImportoSconto are plain stored values, not computed from the five
		/// discount slots.
		/// </summary>
		public Decimal QuantitaSconto
		{
			get { return GetValue<Decimal>(QuantitaScontoProperty); }
			set { SetValue(QuantitaScontoProperty, value); }

		}
    

		public Decimal ImportoSconto
		{
			get { return GetValue<Decimal>(ImportoScontoProperty); }
			set { SetValue(ImportoScontoProperty, value); }

		}
    

		/// <summary>
		/// Free string; nothing in the class sets it when a discount property changes.
		/// </summary>
		public string TipoUltimoSconto
		{
			get { return GetValue<string>(TipoUltimoScontoProperty); }
			set { SetValue(TipoUltimoScontoProperty, value); }

		}
    

		/// <summary>
		/// Int32, narrower than the Int64 keys above, so it cannot hold values beyond the Int32
		/// range.
		/// </summary>
		public Int32 IDListinoRiga
		{
			get { return GetValue<Int32>(IDListinoRigaProperty); }
			set { SetValue(IDListinoRigaProperty, value); }

		}
    

		/// <summary>
		/// IDTipoDocumento and TipoDocumento form a number and string pair that the class never
		/// keeps in step.
		/// </summary>
		public Int32 IDTipoDocumento
		{
			get { return GetValue<Int32>(IDTipoDocumentoProperty); }
			set { SetValue(IDTipoDocumentoProperty, value); }

		}
    

		public string TipoDocumento
		{
			get { return GetValue<string>(TipoDocumentoProperty); }
			set { SetValue(TipoDocumentoProperty, value); }

		}
    

		/// <summary>
		/// RiferimentoLotto and IDLotto are likewise independent; setting one leaves the other as
		/// it was.
		/// </summary>
		public string RiferimentoLotto
		{
			get { return GetValue<string>(RiferimentoLottoProperty); }
			set { SetValue(RiferimentoLottoProperty, value); }

		}
    

		public Int32 IDLotto
		{
			get { return GetValue<Int32>(IDLottoProperty); }
			set { SetValue(IDLottoProperty, value); }

		}
    

		public string CausaleRiga
		{
			get { return GetValue<string>(CausaleRigaProperty); }
			set { SetValue(CausaleRigaProperty, value); }

		}
    

		public string TipoProvvigione
		{
			get { return GetValue<string>(TipoProvvigioneProperty); }
			set { SetValue(TipoProvvigioneProperty, value); }

		}
    

		public Decimal Provvigione
		{
			get { return GetValue<Decimal>(ProvvigioneProperty); }
			set { SetValue(ProvvigioneProperty, value); }

		}
    

		public string CodiceAzienda
		{
			get { return GetValue<string>(CodiceAziendaProperty); }
			set { SetValue(CodiceAziendaProperty, value); }

		}
    

		/// <summary>
		/// IDMagazzino and Magazzino pair an Int32 with a string, with no lookup between them.
		/// </summary>
		public Int32 IDMagazzino
		{
			get { return GetValue<Int32>(IDMagazzinoProperty); }
			set { SetValue(IDMagazzinoProperty, value); }

		}
    

		public string Magazzino
		{
			get { return GetValue<string>(MagazzinoProperty); }
			set { SetValue(MagazzinoProperty, value); }

		}
    

		public Decimal Peso
		{
			get { return GetValue<Decimal>(PesoProperty); }
			set { SetValue(PesoProperty, value); }

		}
    

		/// <summary>
		/// Int32, while the model's own key is Int64.
		/// </summary>
		public Int32 IDMovimento
		{
			get { return GetValue<Int32>(IDMovimentoProperty); }
			set { SetValue(IDMovimentoProperty, value); }

		}
    

		/// <summary>
		/// Numero and NumeroAlfa are held separately; neither is formatted from the other.
		/// </summary>
		public Int32 Numero
		{
			get { return GetValue<Int32>(NumeroProperty); }
			set { SetValue(NumeroProperty, value); }

		}
    

		public string NumeroAlfa
		{
			get { return GetValue<string>(NumeroAlfaProperty); }
			set { SetValue(NumeroAlfaProperty, value); }

		}
    

		public Decimal PrezzoListino
		{
			get { return GetValue<Decimal>(PrezzoListinoProperty); }
			set { SetValue(PrezzoListinoProperty, value); }

		}
    

		public Decimal QuantitaImpegnoMinimo
		{
			get { return GetValue<Decimal>(QuantitaImpegnoMinimoProperty); }
			set { SetValue(QuantitaImpegnoMinimoProperty, value); }

		}
    

		public string CodiceGruppo
		{
			get { return GetValue<string>(CodiceGruppoProperty); }
			set { SetValue(CodiceGruppoProperty, value); }

		}
    

		/// <summary>
		/// Unlike the other ID properties this one is a string, and its registration uses
		/// typeof(string) to match.
		/// </summary>
		public string IDFornitore
		{
			get { return GetValue<string>(IDFornitoreProperty); }
			set { SetValue(IDFornitoreProperty, value); }

		}
    
        #endregion 
        #region Business logic

        /// <summary>
        /// Validates the fields.
        /// </summary>
        /// <param name="validationResults">The validation results to add container validation results.</param>
        protected override void ValidateFields(List<IFieldValidationResult> validationResults)
        {
        }
        /// <summary>
        /// Validates the business rules.
        /// </summary>
        /// <param name="validationResults">The validation results to add container validation results.</param>
        protected override void ValidateBusinessRules(List<IBusinessRuleValidationResult> validationResults)
        {
        }
        #endregion

        #region Property definitions

        /// <summary>
        /// Static readonly fields are initialised in textual order when the type is first used,
        /// before any instance exists, so getters and setters never see an unregistered
        /// PropertyData. The name string must equal the CLR property name; renaming a property
        /// means changing this string too.
        /// </summary>
        public static readonly PropertyData IDOrdineMultiploMovimentiProperty = RegisterProperty("IDOrdineMultiploMovimenti", typeof(Int64));

        public static readonly PropertyData StatoRecordProperty = RegisterProperty("StatoRecord", typeof(string));

        /// <summary>
        /// Registered as Nullable&lt;DateTime&gt; so that null stays a legal stored value, matching
        /// the property's getter and setter.
        /// </summary>
        public static readonly PropertyData DataModificaProperty = RegisterProperty("DataModifica", typeof(Nullable<DateTime>));

        public static readonly PropertyData WorkstationUtenteProperty = RegisterProperty("WorkstationUtente", typeof(string));

        public static readonly PropertyData DataProperty = RegisterProperty("Data", typeof(Nullable<DateTime>));

        public static readonly PropertyData IDOrdineMultiploTestateProperty = RegisterProperty("IDOrdineMultiploTestate", typeof(Int64));

        public static readonly PropertyData CodiceInternoArticoloProperty = RegisterProperty("CodiceInternoArticolo", typeof(string));

        public static readonly PropertyData CodiceArticoloProperty = RegisterProperty("CodiceArticolo", typeof(string));

        public static readonly PropertyData DescrizioneProperty = RegisterProperty("Descrizione", typeof(string));

        public static readonly PropertyData UnitaMisuraProperty = RegisterProperty("UnitaMisura", typeof(string));

        /// <summary>
        /// typeof(decimal) is the same type as the Decimal used in the property, since decimal is
        /// the C# alias for System.Decimal.
        /// </summary>
        public static readonly PropertyData QuantitaPezziProperty = RegisterProperty("QuantitaPezzi", typeof(decimal));

        public static readonly PropertyData QuantitaCartoniProperty = RegisterProperty("QuantitaCartoni", typeof(decimal));

        public static readonly PropertyData PezziXCartoneProperty = RegisterProperty("PezziXCartone", typeof(decimal));

        public static readonly PropertyData QuantitaStratiProperty = RegisterProperty("QuantitaStrati", typeof(decimal));

        public static readonly PropertyData ColliXStratoProperty = RegisterProperty("ColliXStrato", typeof(decimal));

        public static readonly PropertyData QuantitaPedaneProperty = RegisterProperty("QuantitaPedane", typeof(decimal));

        public static readonly PropertyData ColliXPedanaProperty = RegisterProperty("ColliXPedana", typeof(decimal));

        public static readonly PropertyData PezziTotaleProperty = RegisterProperty("PezziTotale", typeof(decimal));

        public static readonly PropertyData PezziConsegnatiProperty = RegisterProperty("PezziConsegnati", typeof(decimal));

        public static readonly PropertyData PezziNonConsegnatiProperty = RegisterProperty("PezziNonConsegnati", typeof(decimal));

        public static readonly PropertyData PezziDaEvadereProperty = RegisterProperty("PezziDaEvadere", typeof(decimal));

        public static readonly PropertyData PrezzoProperty = RegisterProperty("Prezzo", typeof(decimal));

        public static readonly PropertyData ImportoProperty = RegisterProperty("Importo", typeof(decimal));

        public static readonly PropertyData CodiceIvaProperty = RegisterProperty("CodiceIva", typeof(string));

        public static readonly PropertyData DescrizioneIvaProperty = RegisterProperty("DescrizioneIva", typeof(string));

        public static readonly PropertyData AliquotaIvaProperty = RegisterProperty("AliquotaIva", typeof(decimal));

        public static readonly PropertyData ImportoTotaleIvaProperty = RegisterProperty("ImportoTotaleIva", typeof(decimal));

        /// <summary>
        /// Each discount slot is registered on its own; adding a sixth would need a new property
        /// and a new registration in the same style.
        /// </summary>
        public static readonly PropertyData Sconto1Property = RegisterProperty("Sconto1", typeof(decimal));

        public static readonly PropertyData Sconto2Property = RegisterProperty("Sconto2", typeof(decimal));

        public static readonly PropertyData Sconto3Property = RegisterProperty("Sconto3", typeof(decimal));

        public static readonly PropertyData Sconto4Property = RegisterProperty("Sconto4", typeof(decimal));

        public static readonly PropertyData Sconto5Property = RegisterProperty("Sconto5", typeof(decimal));

        public static readonly PropertyData QuantitaScontoProperty = RegisterProperty("QuantitaSconto", typeof(decimal));

        public static readonly PropertyData ImportoScontoProperty = RegisterProperty("ImportoSconto", typeof(decimal));

        public static readonly PropertyData TipoUltimoScontoProperty = RegisterProperty("TipoUltimoSconto", typeof(string));

        /// <summary>
        /// Int32 registrations must stay in step with the GetValue&lt;Int32&gt; calls in the
        /// matching properties.
        /// </summary>
        public static readonly PropertyData IDListinoRigaProperty = RegisterProperty("IDListinoRiga", typeof(Int32));

        public static readonly PropertyData IDTipoDocumentoProperty = RegisterProperty("IDTipoDocumento", typeof(Int32));

        public static readonly PropertyData TipoDocumentoProperty = RegisterProperty("TipoDocumento", typeof(string));

        public static readonly PropertyData RiferimentoLottoProperty = RegisterProperty("RiferimentoLotto", typeof(string));

        public static readonly PropertyData IDLottoProperty = RegisterProperty("IDLotto", typeof(Int32));

        public static readonly PropertyData CausaleRigaProperty = RegisterProperty("CausaleRiga", typeof(string));

        public static readonly PropertyData TipoProvvigioneProperty = RegisterProperty("TipoProvvigione", typeof(string));

        public static readonly PropertyData ProvvigioneProperty = RegisterProperty("Provvigione", typeof(decimal));

        public static readonly PropertyData CodiceAziendaProperty = RegisterProperty("CodiceAzienda", typeof(string));

        public static readonly PropertyData IDMagazzinoProperty = RegisterProperty("IDMagazzino", typeof(Int32));

        public static readonly PropertyData MagazzinoProperty = RegisterProperty("Magazzino", typeof(string));

        public static readonly PropertyData PesoProperty = RegisterProperty("Peso", typeof(decimal));

        public static readonly PropertyData IDMovimentoProperty = RegisterProperty("IDMovimento", typeof(Int32));

        public static readonly PropertyData NumeroProperty = RegisterProperty("Numero", typeof(Int32));

        public static readonly PropertyData NumeroAlfaProperty = RegisterProperty("NumeroAlfa", typeof(string));
        /// <summary>
        /// PrezzoListino is registered separately from Prezzo; no code here copies one into the
        /// other.
        /// </summary>
        public static readonly PropertyData PrezzoListinoProperty = RegisterProperty("PrezzoListino", typeof(decimal));

        /// <summary>
        /// QuantitaImpegnoMinimo is only stored; no quantity property is checked against it.
        /// </summary>
        public static readonly PropertyData QuantitaImpegnoMinimoProperty = RegisterProperty("QuantitaImpegnoMinimo", typeof(decimal));
        public static readonly PropertyData CodiceGruppoProperty = RegisterProperty("CodiceGruppo", typeof(string));

        /// <summary>
        /// Registered as string, matching the string getter and setter of IDFornitore.
        /// </summary>
        public static readonly PropertyData IDFornitoreProperty = RegisterProperty("IDFornitore", typeof(string));

        #endregion

        }
    #endregion
    }
