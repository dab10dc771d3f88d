namespace Elvelix.DataModel.StoreProcedureModel
{
    using System;
    using Catel.Data;
    using System.Runtime.Serialization;
    using System.Collections.Generic;
    using Elvelix.DataModel.DataBaseModel;

    /// <summary>
    /// NoteExporterGenerale.
    /// </summary>
    [Serializable]
    public class NoteExporterGenerale : ModelBase
    {
        #region Constructors
        /// <summary>
        /// Optional constructor that provides extra support in case of deserialization.
        /// </summary>
        /// <param name="info"> SerializationInfo.</param>
        /// <param name="context"> StreamingContext.</param>
        protected NoteExporterGenerale(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }

        /// <summary>
        /// Initializes a new object of the <see cref="NoteExporterGenerale" /> class.
        /// </summary>
        public NoteExporterGenerale()
        {
        }
        #endregion

        #region Properties

        /// <summary>
        /// NumeroRiga Bind.
        /// </summary>
        public string NumeroRiga
        {
            // NumeroRiga is text, so sorting by it is lexical: "10" comes before "2". Parse or pad
            // it when row order matters.
            get { return GetValue<string>(NumeroRigaProperty); }
            set { SetValue(NumeroRigaProperty, value); }
        }

        /// <summary>
        /// Register the NumeroRiga property so it is known in the class.
        /// </summary>
        public static readonly PropertyData NumeroRigaProperty = RegisterProperty("NumeroRiga", typeof(string));

        /// <summary>
        /// DataScadenza Bind.
        /// </summary>
        public DateTime DataScadenza
        {
            // The dates in this class are non-nullable DateTime, unlike the nullable dates in
            // Promozioni, so a missing date cannot be stored as absent. The code that fills a row
            // has to pick a value meaning "no date", and every reader must use the same one.
            get { return GetValue<DateTime>(DataScadenzaProperty); }
            set { SetValue(DataScadenzaProperty, value); }
        }

        /// <summary>
        /// Register the DataScadenza property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DataScadenzaProperty = RegisterProperty("DataScadenza", typeof(DateTime));

        /// <summary>
        /// Register the CodiceCliente property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceClienteProperty = RegisterProperty("CodiceCliente", typeof(string));

        /// <summary>
        /// CodiceCliente Bind.
        /// </summary>
        public string CodiceCliente
        {
            // CodiceCliente and the Cliente object below are set separately, and nothing here
            // keeps the code and the Anagrafica in agreement. The same holds for
            // CodiceClienteDestinazione and DestinazioneCliente.
            get { return GetValue<string>(CodiceClienteProperty); }
            set { SetValue(CodiceClienteProperty, value); }
        }


        /// <summary>
        /// CodiceClienteDestinazione Bind.
        /// </summary>
        public string CodiceClienteDestinazione
        {
            get { return GetValue<string>(CodiceClienteDestinazioneProperty); }
            set { SetValue(CodiceClienteDestinazioneProperty, value); }
        }

        /// <summary>
        /// Register the CodiceClienteDestinazione property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceClienteDestinazioneProperty = RegisterProperty("CodiceClienteDestinazione", typeof(string));

        /// <summary>
        /// NumeroBolla Bind.
        /// </summary>
        public string NumeroBolla
        {
            // NumeroBolla, NumeroFattura and NumeroOrdine are strings, so leading zeros and
            // prefixes survive exactly as given. Compared as text, "0012" and "12" are different
            // numbers.
            get { return GetValue<string>(NumeroBollaProperty); }
            set { SetValue(NumeroBollaProperty, value); }
        }

        /// <summary>
        /// Register the NumeroBolla property so it is known in the class.
        /// </summary>
        public static readonly PropertyData NumeroBollaProperty = RegisterProperty("NumeroBolla", typeof(string));

        /// <summary>
        /// DataBolla Bind.
        /// </summary>
        public DateTime DataBolla
        {
            get { return GetValue<DateTime>(DataBollaProperty); }
            set { SetValue(DataBollaProperty, value); }
        }

        /// <summary>
        /// Register the DataBolla property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DataBollaProperty = RegisterProperty("DataBolla", typeof(DateTime));

        /// <summary>
        /// NumeroFattura Bind.
        /// </summary>
        public string NumeroFattura
        {
            get { return GetValue<string>(NumeroFatturaProperty); }
            set { SetValue(NumeroFatturaProperty, value); }
        }

        /// <summary>
        /// Register the NumeroFattura property so it is known in the class.
        /// </summary>
        public static readonly PropertyData NumeroFatturaProperty = RegisterProperty("NumeroFattura", typeof(string));

        /// <summary>
        /// DataFattura Bind.
        /// </summary>
        public DateTime DataFattura
        {
            get { return GetValue<DateTime>(DataFatturaProperty); }
            set { SetValue(DataFatturaProperty, value); }
        }

        /// <summary>
        /// Register the DataFattura property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DataFatturaProperty = RegisterProperty("DataFattura", typeof(DateTime));

        /// <summary>
        /// UM Bind.
        /// </summary>
        public string UM
        {
            get { return GetValue<string>(UMProperty); }
            set { SetValue(UMProperty, value); }
        }

        /// <summary>
        /// Register the UM property so it is known in the class.
        /// </summary>
        public static readonly PropertyData UMProperty = RegisterProperty("UM", typeof(string));


        /// <summary>
        /// CodiceArticolo Bind.
        /// </summary>
        public string CodiceArticolo
        {
            get { return GetValue<string>(CodiceArticoloProperty); }
            set { SetValue(CodiceArticoloProperty, value); }
        }

        /// <summary>
        /// Register the CodiceArticolo property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceArticoloProperty = RegisterProperty("CodiceArticolo", typeof(string));

        /// <summary>
        /// DescrizioneArticolo Bind.
        /// </summary>
        public string DescrizioneArticolo
        {
            get { return GetValue<string>(DescrizioneArticoloProperty); }
            set { SetValue(DescrizioneArticoloProperty, value); }
        }

        /// <summary>
        /// Register the DescrizioneArticolo property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DescrizioneArticoloProperty = RegisterProperty("DescrizioneArticolo", typeof(string));

        /// <summary>
        /// IvaArticolo Bind.
        /// </summary>
        public string IvaArticolo
        {
            // IvaArticolo is held as text. It must be parsed before it takes part in any
            // calculation, and that parse can fail on values that are not numeric.
            get { return GetValue<string>(IvaArticoloProperty); }
            set { SetValue(IvaArticoloProperty, value); }
        }

        /// <summary>
        /// Register the IvaArticolo property so it is known in the class.
        /// </summary>
        public static readonly PropertyData IvaArticoloProperty = RegisterProperty("IvaArticolo", typeof(string));

        /// <summary>
        /// Pezzi Bind.
        /// </summary>
        public double Pezzi
        {
            // Pezzi and Colli are double, so fractional quantities are accepted. Sums over many
            // rows can also pick up binary rounding: 0.1 + 0.2 gives 0.30000000000000004.
            get { return GetValue<double>(PezziProperty); }
            set { SetValue(PezziProperty, value); }
        }

        /// <summary>
        /// Register the Pezzi property so it is known in the class.
        /// </summary>
        public static readonly PropertyData PezziProperty = RegisterProperty("Pezzi", typeof(double));

        /// <summary>
        /// Colli Bind.
        /// </summary>
        public double Colli
        {
            get { return GetValue<double>(ColliProperty); }
            set { SetValue(ColliProperty, value); }
        }

        /// <summary>
        /// Register the Colli property so it is known in the class.
        /// </summary>
        public static readonly PropertyData ColliProperty = RegisterProperty("Colli", typeof(double));

        /// <summary>
        /// CodiceConsegna Bind.
        /// </summary>
        public string CodiceConsegna
        {
            get { return GetValue<string>(CodiceConsegnaProperty); }
            set { SetValue(CodiceConsegnaProperty, value); }
        }

        /// <summary>
        /// Register the CodiceConsegna property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceConsegnaProperty = RegisterProperty("CodiceConsegna", typeof(string));

        /// <summary>
        /// TipoMovimento Bind.
        /// </summary>
        public string TipoMovimento
        {
            get { return GetValue<string>(TipoMovimentoProperty); }
            set { SetValue(TipoMovimentoProperty, value); }
        }

        /// <summary>
        /// Register the TipoMovimento property so it is known in the class.
        /// </summary>
        public static readonly PropertyData TipoMovimentoProperty = RegisterProperty("TipoMovimento", typeof(string));

        /// <summary>
        /// NumeroOrdine Bind.
        /// </summary>
        public string NumeroOrdine
        {
            get { return GetValue<string>(NumeroOrdineProperty); }
            set { SetValue(NumeroOrdineProperty, value); }
        }

        /// <summary>
        /// Register the NumeroOrdine property so it is known in the class.
        /// </summary>
        public static readonly PropertyData NumeroOrdineProperty = RegisterProperty("NumeroOrdine", typeof(string));

        /// <summary>
        /// DataOrdine Bind.
        /// </summary>
        public DateTime DataOrdine
        {
            get { return GetValue<DateTime>(DataOrdineProperty); }
            set { SetValue(DataOrdineProperty, value); }
        }

        /// <summary>
        /// Register the DataOrdine property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DataOrdineProperty = RegisterProperty("DataOrdine", typeof(DateTime));

        /// <summary>
        /// DataConsegna Bind.
        /// </summary>
        public DateTime DataConsegna
        {
            get { return GetValue<DateTime>(DataConsegnaProperty); }
            set { SetValue(DataConsegnaProperty, value); }
        }

        /// <summary>
        /// Register the DataConsegna property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DataConsegnaProperty = RegisterProperty("DataConsegna", typeof(DateTime));


        /// <summary>
        /// Cliente Bind.
        /// </summary>
        public Anagrafica Cliente
        {
            // Cliente and DestinazioneCliente share the type Anagrafica, so swapping them compiles
            // silently. Only the property name distinguishes the customer from the delivery
            // destination.
            get { return GetValue<Anagrafica>(ClienteProperty); }
            set { SetValue(ClienteProperty, value); }
        }

        /// <summary>
        /// Register the Cliente property so it is known in the class.
        /// </summary>
        public static readonly PropertyData ClienteProperty = RegisterProperty("Cliente", typeof(Anagrafica));

        /// <summary>
        /// DestinazioneCliente Bind.
        /// </summary>
        public Anagrafica DestinazioneCliente
        {
            get { return GetValue<Anagrafica>(DestinazioneClienteProperty); }
            set { SetValue(DestinazioneClienteProperty, value); }
        }

        /// <summary>
        /// Register the DestinazioneCliente property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DestinazioneClienteProperty = RegisterProperty("DestinazioneCliente", typeof(Anagrafica));

        /// <summary>
        /// CodiceAgente Bind.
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
        /// ValoreVenduto Bind.
        /// </summary>
        public decimal ValoreVenduto
        {
            // ValoreVenduto is decimal while Pezzi and Colli are double, and C# has no implicit
            // conversion between the two. Mixing them needs an explicit cast. Casting a double to
            // decimal throws OverflowException for NaN, infinity or magnitudes beyond decimal's
            // range.
            get { return GetValue<decimal>(ValoreVendutoProperty); }
            set { SetValue(ValoreVendutoProperty, value); }
        }

        /// <summary>
        /// Register the ValoreVenduto property so it is known in the class.
        /// </summary>
        public static readonly PropertyData ValoreVendutoProperty = RegisterProperty("ValoreVenduto", typeof(decimal));

        #endregion

        #region Methods

        /// <summary>
        /// Method to invoke when the Validate method is called.
        /// </summary>
        protected override void ValidateFields(List<IFieldValidationResult> validationResults)
        {
        }

        /// <summary>
        /// Method to invoke when the Validate method is called.
        /// </summary>
        protected override void ValidateBusinessRules(List<IBusinessRuleValidationResult> validationResults)
        {
        }
        #endregion
    }
}
