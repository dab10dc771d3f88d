namespace Elvelix.DataModel.DataBaseModel
{
    using System;
    using System.Collections.Generic;
    using Catel.Data;
    using System.ComponentModel.DataAnnotations;
    using System.Runtime.Serialization;

    /// <summary>
    /// Movement notes.
    /// </summary>
    [Serializable]
    public class NoteMovimenti
        : ModelBase
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="NoteMovimenti" /> class.
        /// </summary>
        /// <remarks>The Catel framework requires the default constructor to be as public. If the default constructor
        /// is not present, XML and Binary (de)serialization will not work. Besides, WPF or Silverlight bindings will not
        /// work without it either.</remarks>
        public NoteMovimenti()
            : base()
        {

        }

        /// <summary>
        /// The <see cref="ModelBase" /> constructor used to support serialization (binary, xml and Silverlight isolated
        /// storage). Derived types which support serialization need to duplicate this constructor.
        /// </summary>
        /// <param name="info">The <see cref="SerializationInfo" />.</param>
        /// <param name="context">The <see cref="StreamingContext" />.</param>
        protected NoteMovimenti(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }

        #region Properties
        /// <summary>
        /// IDNoteMovimenti at movement level
        /// </summary>
        public int IDNoteMovimenti
        {
            // The generic argument of GetValue must match the type given to RegisterProperty and
            // the property type. If one of the three is changed alone, reading the stored value
            // fails with a cast error at run time, not at compile time.
            get { return GetValue<int>(IDNoteMovimentiProperty); }
            // SetValue stores the value in the Catel property bag and raises the change
            // notification that bindings rely on, so assign through the property and not around
            // it.
            set { SetValue(IDNoteMovimentiProperty, value); }
        }

        /// <summary>
        /// The string passed to RegisterProperty must match the CLR property name exactly. Catel
        /// resolves the property through this registration, so renaming the property without
        /// renaming the string breaks the GetValue/SetValue pair. The registration runs once per
        /// type, when the static fields are initialised.
        /// </summary>
        public static readonly PropertyData IDNoteMovimentiProperty = RegisterProperty("IDNoteMovimenti", typeof(int), null);

        /// <summary>
        /// Date of the document
        /// </summary>
        public DateTime? Data
        {
            // A caller reading Data has to handle null before using the date, because nothing here
            // supplies a default date.
            get { return GetValue<DateTime?>(DataProperty); }
            set { SetValue(DataProperty, value); }
        }

        /// <summary>
        /// Data is the only nullable value-type property here. A missing date is null, whereas
        /// every int and double property holds a number, so "no value" and 0 cannot be told apart
        /// for those fields.
        /// </summary>
        public static readonly PropertyData DataProperty = RegisterProperty("Data", typeof(DateTime?), null);

        /// <summary>
        /// Progressive number of document in year
        /// </summary>
        public int Numero
        {
            get { return GetValue<int>(NumeroProperty); }
            set { SetValue(NumeroProperty, value); }
        }

        /// <summary>
        /// Numero is an int and NumeroAlfa a string. Nothing in this class keeps the two in step,
        /// so code that sets one has to set the other when both are meant to show the same number.
        /// </summary>
        public static readonly PropertyData NumeroProperty = RegisterProperty("Numero", typeof(int), null);

        /// <summary>
        /// Numeric progressive, as text, in year
        /// </summary>
        public string NumeroAlfa
        {
            get { return GetValue<string>(NumeroAlfaProperty); }
            set { SetValue(NumeroAlfaProperty, value); }
        }

        /// <summary>
        /// Like the other string properties, NumeroAlfa can be null, and this class applies no
        /// length or format rule to it.
        /// </summary>
        public static readonly PropertyData NumeroAlfaProperty = RegisterProperty("NumeroAlfa", typeof(string), null);

        /// <summary>
        /// Internal magazzine code
        /// </summary>
        public string CodiceMagazzino
        {
            get { return GetValue<string>(CodiceMagazzinoProperty); }
            set { SetValue(CodiceMagazzinoProperty, value); }
        }

        public static readonly PropertyData CodiceMagazzinoProperty = RegisterProperty("CodiceMagazzino", typeof(string), null);

        /// <summary>
        /// Article internal code
        /// </summary>
        public string CodiceInternoArticolo
        {
            get { return GetValue<string>(CodiceInternoArticoloProperty); }
            set { SetValue(CodiceInternoArticoloProperty, value); }
        }

        public static readonly PropertyData CodiceInternoArticoloProperty = RegisterProperty("CodiceInternoArticolo", typeof(string), null);

        /// <summary>
        /// Unit of measure code (sightly different to CodiceTipoUnitaMisura)
        /// </summary>
        public string UnitaMisura
        {
            get { return GetValue<string>(UnitaMisuraProperty); }
            set { SetValue(UnitaMisuraProperty, value); }
        }

        public static readonly PropertyData UnitaMisuraProperty = RegisterProperty("UnitaMisura", typeof(string), null);

        /// <summary>
        /// Quantity of plates (floor) of ... products
        /// </summary>
        public double QuantitaPedane
        {
            get { return GetValue<double>(QuantitaPedaneProperty); }
            set { SetValue(QuantitaPedaneProperty, value); }
        }

        public static readonly PropertyData QuantitaPedaneProperty = RegisterProperty("QuantitaPedane", typeof(double), null);

        /// <summary>
        /// ... dose per plate
        /// </summary>
        public int CartoniXPedane
        {
            get { return GetValue<int>(CartoniXPedaneProperty); }
            set { SetValue(CartoniXPedaneProperty, value); }
        }

        /// <summary>
        /// CartoniXPedane is registered as int while CartoniXStrato is a double, so cartons per
        /// pallet can only be whole numbers. If the type changes, the registration, the property
        /// and the GetValue argument must change together.
        /// </summary>
        public static readonly PropertyData CartoniXPedaneProperty = RegisterProperty("CartoniXPedane", typeof(int), null);

        /// <summary>
        /// Quantity of ... products
        /// </summary>
        public double QuantitaStrati
        {
            get { return GetValue<double>(QuantitaStratiProperty); }
            set { SetValue(QuantitaStratiProperty, value); }
        }

        public static readonly PropertyData QuantitaStratiProperty = RegisterProperty("QuantitaStrati", typeof(double), null);

        /// <summary>
        /// ... dose per product
        /// </summary>
        public double CartoniXStrato
        {
            get { return GetValue<double>(CartoniXStratoProperty); }
            set { SetValue(CartoniXStratoProperty, value); }
        }

        public static readonly PropertyData CartoniXStratoProperty = RegisterProperty("CartoniXStrato", typeof(double), null);

        /// <summary>
        /// Quantity of doses
        /// </summary>
        public double QuantitaCartoni
        {
            get { return GetValue<double>(QuantitaCartoniProperty); }
            set { SetValue(QuantitaCartoniProperty, value); }
        }

        public static readonly PropertyData QuantitaCartoniProperty = RegisterProperty("QuantitaCartoni", typeof(double), null);

        /// <summary>
        /// Pieces per dose
        /// </summary>
        public double PezziXCartoni
        {
            get { return GetValue<double>(PezziXCartoniProperty); }
            set { SetValue(PezziXCartoniProperty, value); }
        }

        public static readonly PropertyData PezziXCartoniProperty = RegisterProperty("PezziXCartoni", typeof(double), null);

        /// <summary>
        /// Total quantity in pieces
        /// </summary>
        public double QuantitaPezzi
        {
            get { return GetValue<double>(QuantitaPezziProperty); }
            set { SetValue(QuantitaPezziProperty, value); }
        }

        /// <summary>
        /// Quantities are stored as double, which allows fractions but also rounding error. For
        /// example, 0.1 + 0.2 gives 0.30000000000000004, so comparing quantities with == can fail
        /// where a tolerance would not.
        /// </summary>
        public static readonly PropertyData QuantitaPezziProperty = RegisterProperty("QuantitaPezzi", typeof(double), null);

        /// <summary>
        /// Price in euro
        /// </summary>
        public double PrezzoEuro
        {
            get { return GetValue<double>(PrezzoEuroProperty); }
            set { SetValue(PrezzoEuroProperty, value); }
        }

        /// <summary>
        /// PrezzoEuro and PrezzoNetto are both double. Money held as double can pick up binary
        /// rounding error, for example 0.1 + 0.2 is not exactly 0.3, so rounding for display or
        /// totals has to be done by the caller.
        /// </summary>
        public static readonly PropertyData PrezzoEuroProperty = RegisterProperty("PrezzoEuro", typeof(double), null);

        /// <summary>
        /// Prima percentuale di sconto applicata
        /// </summary>
        public double Sconto1
        {
            get { return GetValue<double>(Sconto1Property); }
            set { SetValue(Sconto1Property, value); }
        }

        /// <summary>
        /// Each discount is a separate double with no range check. A value outside 0 to 100 is
        /// stored as given.
        /// </summary>
        public static readonly PropertyData Sconto1Property = RegisterProperty("Sconto1", typeof(double), null);

        /// <summary>
        /// Seconda percentuale di sconto applicata
        /// </summary>
        public double Sconto2
        {
            get { return GetValue<double>(Sconto2Property); }
            set { SetValue(Sconto2Property, value); }
        }

        public static readonly PropertyData Sconto2Property = RegisterProperty("Sconto2", typeof(double), null);

        /// <summary>
        /// Terza percentuale di sconto applicata
        /// </summary>
        public double Sconto3
        {
            get { return GetValue<double>(Sconto3Property); }
            set { SetValue(Sconto3Property, value); }
        }

        public static readonly PropertyData Sconto3Property = RegisterProperty("Sconto3", typeof(double), null);

        /// <summary>
        /// quarta percentuale di sconto applicata
        /// </summary>
        public double Sconto4
        {
            get { return GetValue<double>(Sconto4Property); }
            set { SetValue(Sconto4Property, value); }
        }

        public static readonly PropertyData Sconto4Property = RegisterProperty("Sconto4", typeof(double), null);

        /// <summary>
        /// quinta percentuale di sconto applicata
        /// </summary>
        public double Sconto5
        {
            get { return GetValue<double>(Sconto5Property); }
            set { SetValue(Sconto5Property, value); }
        }

        public static readonly PropertyData Sconto5Property = RegisterProperty("Sconto5", typeof(double), null);

        /// <summary>
        /// Tipo tipo dell'ultimo scontoapplicato
        /// -Q Quantità
        /// -V Valore
        /// -U sco ultima riga
        /// -C sco cliente
        /// -R sco ripetuto
        /// </summary>
        public string TipoUltimoSconto
        {
            get { return GetValue<string>(TipoUltimoScontoProperty); }
            set { SetValue(TipoUltimoScontoProperty, value); }
        }

        /// <summary>
        /// TipoUltimoSconto is a free string. The one-letter codes in the summary are not checked
        /// here, so this property accepts any value, including null.
        /// </summary>
        public static readonly PropertyData TipoUltimoScontoProperty = RegisterProperty("TipoUltimoSconto", typeof(string), null);

        /// <summary>
        /// Quantita impegno minimo specificata in anagrafica articoli
        /// </summary>
        public double QuantitaImpegnoMinimo
        {
            get { return GetValue<double>(QuantitaImpegnoMinimoProperty); }
            set { SetValue(QuantitaImpegnoMinimoProperty, value); }
        }

        public static readonly PropertyData QuantitaImpegnoMinimoProperty = RegisterProperty("QuantitaImpegnoMinimo", typeof(double), null);

        /// <summary>
        /// Quantita a sconto
        /// </summary>
        public double QuantitaSconto
        {
            get { return GetValue<double>(QuantitaScontoProperty); }
            set { SetValue(QuantitaScontoProperty, value); }
        }

        public static readonly PropertyData QuantitaScontoProperty = RegisterProperty("QuantitaSconto", typeof(double), null);

        /// <summary>
        /// Importo dello sconto
        /// </summary>
        public double ImportoSconto
        {
            get { return GetValue<double>(ImportoScontoProperty); }
            set { SetValue(ImportoScontoProperty, value); }
        }

        public static readonly PropertyData ImportoScontoProperty = RegisterProperty("ImportoSconto", typeof(double), null);

        /// <summary>
        /// Prezzo netto unitario
        /// </summary>
        public double PrezzoNetto
        {
            get { return GetValue<double>(PrezzoNettoProperty); }
            set { SetValue(PrezzoNettoProperty, value); }
        }

        public static readonly PropertyData PrezzoNettoProperty = RegisterProperty("PrezzoNetto", typeof(double), null);

        /// <summary>
        /// Codice IVA
        /// </summary>
        public string CodiceIva
        {
            get { return GetValue<string>(CodiceIvaProperty); }
            set { SetValue(CodiceIvaProperty, value); }
        }

        public static readonly PropertyData CodiceIvaProperty = RegisterProperty("CodiceIva", typeof(string), null);

        /// <summary>
        /// Tipo provvigione a noi dovuta dal produttore:
        /// B busta - F fattura.
        /// </summary>
        public string TipoProvvigione
        {
            get { return GetValue<string>(TipoProvvigioneProperty); }
            set { SetValue(TipoProvvigioneProperty, value); }
        }

        public static readonly PropertyData TipoProvvigioneProperty = RegisterProperty("TipoProvvigione", typeof(string), null);

        /// <summary>
        /// Valore provvigione a noi dovuta dal produttore (da anagrafica articoli)
        /// </summary>
        public int Provviggione
        {
            get { return GetValue<int>(ProvviggioneProperty); }
            set { SetValue(ProvviggioneProperty, value); }
        }

        /// <summary>
        /// Provviggione is an int, so it cannot hold a fractional commission value. Assigning a
        /// double to it needs an explicit cast, and the cast drops the fraction.
        /// </summary>
        public static readonly PropertyData ProvviggioneProperty = RegisterProperty("Provviggione", typeof(int), null);

        /// <summary>
        /// Quantita Consegnata 
        /// </summary>
        public double QuantitaConsegnata
        {
            get { return GetValue<double>(QuantitaConsegnataProperty); }
            set { SetValue(QuantitaConsegnataProperty, value); }
        }

        /// <summary>
        /// This class never checks that delivered, undelivered, total and to-be-fulfilled
        /// quantities are consistent, because both validation methods are empty. Any such relation
        /// is kept by the code that fills these fields.
        /// </summary>
        public static readonly PropertyData QuantitaConsegnataProperty = RegisterProperty("QuantitaConsegnata", typeof(double), null);

        /// <summary>
        /// Quantità Non Consegnata 
        /// </summary>
        public double QuantitaNonConsegnata
        {
            get { return GetValue<double>(QuantitaNonConsegnataProperty); }
            set { SetValue(QuantitaNonConsegnataProperty, value); }
        }

        public static readonly PropertyData QuantitaNonConsegnataProperty = RegisterProperty("QuantitaNonConsegnata", typeof(double), null);

        /// <summary>
        /// Codice Azienda
        /// </summary>
        public string CodiceAzienda
        {
            get { return GetValue<string>(CodiceAziendaProperty); }
            set { SetValue(CodiceAziendaProperty, value); }
        }

        public static readonly PropertyData CodiceAziendaProperty = RegisterProperty("CodiceAzienda", typeof(string), null);

        /// <summary>
        /// Quantità Totale
        /// </summary>
        public double QuantitaTotale
        {
            get { return GetValue<double>(QuantitaTotaleProperty); }
            set { SetValue(QuantitaTotaleProperty, value); }
        }

        public static readonly PropertyData QuantitaTotaleProperty = RegisterProperty("QuantitaTotale", typeof(double), null);

        /// <summary>
        /// CodiceInterno Ordine
        /// </summary>
        public double CodiceInternoOrdine
        {
            get { return GetValue<double>(CodiceInternoOrdineProperty); }
            set { SetValue(CodiceInternoOrdineProperty, value); }
        }

        /// <summary>
        /// This code is registered as a double, unlike the int identifiers in this class. Large
        /// integer values stay exact only up to 2^53 (9,007,199,254,740,992).
        /// </summary>
        public static readonly PropertyData CodiceInternoOrdineProperty = RegisterProperty("CodiceInternoOrdine", typeof(double), null);

        /// <summary>
        /// QuantitaDaEvadere
        /// </summary>
        public double QuantitaDaEvadere
        {
            get { return GetValue<double>(QuantitaDaEvadereProperty); }
            set { SetValue(QuantitaDaEvadereProperty, value); }
        }

        public static readonly PropertyData QuantitaDaEvadereProperty = RegisterProperty("QuantitaDaEvadere", typeof(double), null);

        /// <summary>
        /// IDMovimento
        /// </summary>
        public double IDMovimento
        {
            get { return GetValue<double>(IDMovimentoProperty); }
            set { SetValue(IDMovimentoProperty, value); }
        }

        /// <summary>
        /// IDMovimento is a double while IDNoteMovimenti and IDLotto are int. Comparing it with an
        /// int identifier converts the int to double.
        /// </summary>
        public static readonly PropertyData IDMovimentoProperty = RegisterProperty("IDMovimento", typeof(double), null);

        /// <summary>
        /// QuantitaMag01
        /// </summary>
        public double QuantitaMag01
        {
            get { return GetValue<double>(QuantitaMag01Property); }
            set { SetValue(QuantitaMag01Property, value); }
        }

        public static readonly PropertyData QuantitaMag01Property = RegisterProperty("QuantitaMag01", typeof(double), null);

        /// <summary>
        /// Prezzo01
        /// </summary>
        public double Prezzo01
        {
            get { return GetValue<double>(Prezzo01Property); }
            set { SetValue(Prezzo01Property, value); }
        }

        public static readonly PropertyData Prezzo01Property = RegisterProperty("Prezzo01", typeof(double), null);

        /// <summary>
        /// QuantitaMag02
        /// </summary>
        public double QuantitaMag02
        {
            get { return GetValue<double>(QuantitaMag02Property); }
            set { SetValue(QuantitaMag02Property, value); }
        }

        public static readonly PropertyData QuantitaMag02Property = RegisterProperty("QuantitaMag02", typeof(double), null);

        /// <summary>
        /// Prezzo02
        /// </summary>
        public double Prezzo02
        {
            get { return GetValue<double>(Prezzo02Property); }
            set { SetValue(Prezzo02Property, value); }
        }

        public static readonly PropertyData Prezzo02Property = RegisterProperty("Prezzo02", typeof(double), null);

        /// <summary>
        /// Descrizione
        /// </summary>
        public string Descrizione
        {
            get { return GetValue<string>(DescrizioneProperty); }
            set { SetValue(DescrizioneProperty, value); }
        }

        public static readonly PropertyData DescrizioneProperty = RegisterProperty("Descrizione", typeof(string), null);

        /// <summary>
        /// RiferimentoLotto
        /// </summary>
        public string RiferimentoLotto
        {
            get { return GetValue<string>(RiferimentoLottoProperty); }
            set { SetValue(RiferimentoLottoProperty, value); }
        }

        public static readonly PropertyData RiferimentoLottoProperty = RegisterProperty("RiferimentoLotto", typeof(string), null);

        /// <summary>
        /// IDLotto
        /// </summary>
        public int IDLotto
        {
            get { return GetValue<int>(IDLottoProperty); }
            set { SetValue(IDLottoProperty, value); }
        }

        /// <summary>
        /// IDLotto is an int, so 0 is both the default and a storable value. When no lot is set,
        /// this field reads 0 while RiferimentoLotto reads null.
        /// </summary>
        public static readonly PropertyData IDLottoProperty = RegisterProperty("IDLotto", typeof(int), null);

        /// <summary>
        /// CausaleRiga
        /// </summary>
        public string CausaleRiga
        {
            get { return GetValue<string>(CausaleRigaProperty); }
            set { SetValue(CausaleRigaProperty, value); }
        }

        public static readonly PropertyData CausaleRigaProperty = RegisterProperty("CausaleRiga", typeof(string), null);

        /// <summary>
        /// CausaleAnnRiga
        /// </summary>
        public string CausaleAnnRiga
        {
            get { return GetValue<string>(CausaleAnnRigaProperty); }
            set { SetValue(CausaleAnnRigaProperty, value); }
        }

        public static readonly PropertyData CausaleAnnRigaProperty = RegisterProperty("CausaleAnnRiga", typeof(string), null);
        #endregion
        #region Methods
        /// <summary>
        /// Validates field values of this instance. This method should be called when properties/fields have been
        /// changed and the <see cref="ValidateFields" /> call is necessary.
        /// </summary>
        /// <param name="validationResults">The validation results.</param>
        protected override void ValidateFields(List<IFieldValidationResult> validationResults)
        {
        }

        /// <summary>
        /// Validates the business rules of this instance. This method should be called when properties have been
        /// changed and the <see cref="ValidateBusinessRules" /> call is necessary.
        /// </summary>
        /// <param name="validationResults">The validation results.</param>
        protected override void ValidateBusinessRules(List<IBusinessRuleValidationResult> validationResults)
        {
        }
        #endregion
    }
}
