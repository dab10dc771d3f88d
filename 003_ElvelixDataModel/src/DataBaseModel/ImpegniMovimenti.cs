/*
 * Holds one row as a Catel model. Every public property stores its value in the base class's
 * property store through GetValue and SetValue, keyed by a static PropertyData registered at the
 * end of the class. The fields include a date, numbers and code strings, several quantity fields,
 * prices with five Sconto slots, further code strings, two paired Mag and Prezzo slots, and text
 * fields. Nothing is computed or checked here: the setters store values as given, and both
 * validation overrides are empty. Keeping related fields consistent is left to the code that fills
 * the object.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

using Catel.Data;

namespace Elvelix.DataModel.DataBaseModel
{
    [Serializable]
    public class ImpegniMovimenti : ModelBase
    {
        #region Constructors
        public ImpegniMovimenti()
            : base()
        {
        }

        /// <summary>
        /// Serialization constructor called when the object is deserialized; it only forwards to
        /// the base class.
        /// </summary>
        protected ImpegniMovimenti(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
        #endregion
        public int ID
        {
            // ID is an int key, while IDMovimento further down is a double; the two are
            // independent and neither is generated here.
            get { return GetValue<int>(IDProperty); }
            set { SetValue(IDProperty, value); }
        }public DateTime? Data
        {
            // Data is the only nullable property, so it can hold null; the getter's DateTime? type
            // argument must match the typeof(DateTime?) registration.
            get { return GetValue<DateTime?>(DataProperty); }
            set { SetValue(DataProperty, value); }
        }public int Numero
        {
            // Numero and NumeroAlfa are separate int and string properties; setting one does not
            // update the other.
            get { return GetValue<int>(NumeroProperty); }
            set { SetValue(NumeroProperty, value); }
        }public string NumeroAlfa
        {
            get { return GetValue<string>(NumeroAlfaProperty); }
            set { SetValue(NumeroAlfaProperty, value); }
        }public string CodiceMagazzino
        {
            get { return GetValue<string>(CodiceMagazzinoProperty); }
            set { SetValue(CodiceMagazzinoProperty, value); }
        }public string CodiceInternoArticolo
        {
            get { return GetValue<string>(CodiceInternoArticoloProperty); }
            set { SetValue(CodiceInternoArticoloProperty, value); }
        }public string UnitaMisura
        {
            get { return GetValue<string>(UnitaMisuraProperty); }
            set { SetValue(UnitaMisuraProperty, value); }
        }public double QuantitaPedane
        {
            // The quantity fields mix types: QuantitaPedane, QuantitaStrati, CartoniXStrato,
            // QuantitaCartoni, PezziXCartoni and QuantitaPezzi are doubles, but CartoniXPedane is
            // an int. A fractional value such as 2.5 must be cast before assignment, and (int)2.5
            // becomes 2.
            get { return GetValue<double>(QuantitaPedaneProperty); }
            set { SetValue(QuantitaPedaneProperty, value); }
        }public int CartoniXPedane
        {
            get { return GetValue<int>(CartoniXPedaneProperty); }
            set { SetValue(CartoniXPedaneProperty, value); }
        }public double QuantitaStrati
        {
            get { return GetValue<double>(QuantitaStratiProperty); }
            set { SetValue(QuantitaStratiProperty, value); }
        }public double CartoniXStrato
        {
            get { return GetValue<double>(CartoniXStratoProperty); }
            set { SetValue(CartoniXStratoProperty, value); }
        }public double QuantitaCartoni
        {
            get { return GetValue<double>(QuantitaCartoniProperty); }
            set { SetValue(QuantitaCartoniProperty, value); }
        }public double PezziXCartoni
        {
            get { return GetValue<double>(PezziXCartoniProperty); }
            set { SetValue(PezziXCartoniProperty, value); }
        }public double QuantitaPezzi
        {
            // QuantitaPezzi is stored, not derived: with QuantitaCartoni 10 and PezziXCartoni 12,
            // this class leaves QuantitaPezzi at whatever value was last assigned rather than 120.
            get { return GetValue<double>(QuantitaPezziProperty); }
            set { SetValue(QuantitaPezziProperty, value); }
        }public double PrezzoLire
        {
            // PrezzoLire and PrezzoEuro are two independent doubles; no conversion between them
            // happens in this class, so each must be set explicitly.
            get { return GetValue<double>(PrezzoLireProperty); }
            set { SetValue(PrezzoLireProperty, value); }
        }public double PrezzoEuro
        {
            get { return GetValue<double>(PrezzoEuroProperty); }
            set { SetValue(PrezzoEuroProperty, value); }
        }public double Sconto1
        {
            // Sconto1 to Sconto5 are five separate double slots with no ordering or range check;
            // any value, including a negative one, is stored unchanged.
            get { return GetValue<double>(Sconto1Property); }
            set { SetValue(Sconto1Property, value); }
        }public double Sconto2
        {
            get { return GetValue<double>(Sconto2Property); }
            set { SetValue(Sconto2Property, value); }
        }public double Sconto3
        {
            get { return GetValue<double>(Sconto3Property); }
            set { SetValue(Sconto3Property, value); }
        }public double Sconto4
        {
            get { return GetValue<double>(Sconto4Property); }
            set { SetValue(Sconto4Property, value); }
        }public double Sconto5
        {
            get { return GetValue<double>(Sconto5Property); }
            set { SetValue(Sconto5Property, value); }
        }public string TipoUltimoSconto
        {
            // TipoUltimoSconto is a free string; nothing here restricts it to particular codes.
            get { return GetValue<string>(TipoUltimoScontoProperty); }
            set { SetValue(TipoUltimoScontoProperty, value); }
        }public double QuantitaImpegnoMinimo
        {
            get { return GetValue<double>(QuantitaImpegnoMinimoProperty); }
            set { SetValue(QuantitaImpegnoMinimoProperty, value); }
        }public double ImportoSconto
        {
            // ImportoSconto is a double but QuantitaSconto is an int, so QuantitaSconto cannot
            // hold fractions even though most other quantity fields can.
            get { return GetValue<double>(ImportoScontoProperty); }
            set { SetValue(ImportoScontoProperty, value); }
        }public int QuantitaSconto
        {
            get { return GetValue<int>(QuantitaScontoProperty); }
            set { SetValue(QuantitaScontoProperty, value); }
        }public double PrezzoNetto
        {
            // PrezzoNetto is not calculated from PrezzoEuro, PrezzoLire or the Sconto slots; it
            // keeps the value assigned, so it can disagree with them unless the caller updates it
            // too.
            get { return GetValue<double>(PrezzoNettoProperty); }
            set { SetValue(PrezzoNettoProperty, value); }
        }public string CodiceIva
        {
            get { return GetValue<string>(CodiceIvaProperty); }
            set { SetValue(CodiceIvaProperty, value); }
        }public string TipoProvvigione
        {
            // TipoProvvigione is a string and Provviggione an int, so a fractional value for
            // Provviggione must be converted by the caller before assignment, which drops the
            // fraction when cast.
            get { return GetValue<string>(TipoProvvigioneProperty); }
            set { SetValue(TipoProvvigioneProperty, value); }
        }public int Provviggione
        {
            get { return GetValue<int>(ProvviggioneProperty); }
            set { SetValue(ProvviggioneProperty, value); }
        }public double QuantitaConsegnata
        {
            // QuantitaConsegnata, QuantitaNonConsegnata, QuantitaTotale and QuantitaDaEvadere are
            // stored independently: setting QuantitaConsegnata to 4 with QuantitaTotale at 10
            // leaves QuantitaNonConsegnata unchanged rather than making it 6.
            get { return GetValue<double>(QuantitaConsegnataProperty); }
            set { SetValue(QuantitaConsegnataProperty, value); }
        }public double QuantitaNonConsegnata
        {
            get { return GetValue<double>(QuantitaNonConsegnataProperty); }
            set { SetValue(QuantitaNonConsegnataProperty, value); }
        }public string CodiceAzienda
        {
            get { return GetValue<string>(CodiceAziendaProperty); }
            set { SetValue(CodiceAziendaProperty, value); }
        }public double QuantitaTotale
        {
            get { return GetValue<double>(QuantitaTotaleProperty); }
            set { SetValue(QuantitaTotaleProperty, value); }
        }public int CodiceInternoOrdine
        {
            // CodiceInternoOrdine is an int, unlike the string codes around it, so it cannot carry
            // letters or leading zeros.
            get { return GetValue<int>(CodiceInternoOrdineProperty); }
            set { SetValue(CodiceInternoOrdineProperty, value); }
        }public double QuantitaDaEvadere
        {
            get { return GetValue<double>(QuantitaDaEvadereProperty); }
            set { SetValue(QuantitaDaEvadereProperty, value); }
        }public double IDMovimento
        {
            // IDMovimento is registered as a double, unlike the int ID; its getter, setter and
            // registration must all change together if the type changes.
            get { return GetValue<double>(IDMovimentoProperty); }
            set { SetValue(IDMovimentoProperty, value); }
        }public double QuantitaMag01
        {
            // QuantitaMag01 with Prezzo01 and QuantitaMag02 with Prezzo02 form two parallel
            // quantity and price pairs, kept here as four unrelated doubles with no link between
            // them.
            get { return GetValue<double>(QuantitaMag01Property); }
            set { SetValue(QuantitaMag01Property, value); }
        }public double Prezzo01
        {
            get { return GetValue<double>(Prezzo01Property); }
            set { SetValue(Prezzo01Property, value); }
        }public double QuantitaMag02
        {
            get { return GetValue<double>(QuantitaMag02Property); }
            set { SetValue(QuantitaMag02Property, value); }
        }public double Prezzo02
        {
            get { return GetValue<double>(Prezzo02Property); }
            set { SetValue(Prezzo02Property, value); }
        }public string Descrizione
        {
            // The remaining text properties are plain strings with no length or format rule here;
            // null is passed to SetValue as readily as empty text.
            get { return GetValue<string>(DescrizioneProperty); }
            set { SetValue(DescrizioneProperty, value); }
        }public string RiferimentoLotto
        {
            get { return GetValue<string>(RiferimentoLottoProperty); }
            set { SetValue(RiferimentoLottoProperty, value); }
        }public string CausaleRiga
        {
            // CausaleRiga and CausaleAnnRiga are separate strings; setting one does not clear or
            // copy the other.
            get { return GetValue<string>(CausaleRigaProperty); }
            set { SetValue(CausaleRigaProperty, value); }
        }public string CausaleAnnRiga
        {
            get { return GetValue<string>(CausaleAnnRigaProperty); }
            set { SetValue(CausaleAnnRigaProperty, value); }
        }    

        /// <summary>
        /// Empty override: no field errors are added, so negative quantities or prices pass this
        /// class's validation.
        /// </summary>
        protected override void ValidateFields(System.Collections.Generic.List<IFieldValidationResult> validationResults)
        {
        }

        /// <summary>
        /// Also empty, so no rule relating two fields to each other is ever reported as a
        /// business-rule error.
        /// </summary>
        protected override void ValidateBusinessRules(System.Collections.Generic.List<IBusinessRuleValidationResult> validationResults)
        {
        }

        /// <summary>
        /// Each RegisterProperty call pairs a name with a type. The name must match the property
        /// that uses the field, and the type must match its GetValue type argument, or reads and
        /// writes go through a registration that disagrees with the property. These static
        /// initializers run before any instance exists, so every setter finds its registration
        /// already in place.
        /// </summary>
        public static readonly PropertyData IDProperty = RegisterProperty("ID", typeof(int));
        public static readonly PropertyData DataProperty = RegisterProperty("Data", typeof(DateTime?));
        public static readonly PropertyData NumeroProperty = RegisterProperty("Numero", typeof(int));
        public static readonly PropertyData NumeroAlfaProperty = RegisterProperty("NumeroAlfa", typeof(string));
        public static readonly PropertyData CodiceMagazzinoProperty = RegisterProperty("CodiceMagazzino", typeof(string));
        public static readonly PropertyData CodiceInternoArticoloProperty = RegisterProperty("CodiceInternoArticolo", typeof(string));
        public static readonly PropertyData UnitaMisuraProperty = RegisterProperty("UnitaMisura", typeof(string));
        public static readonly PropertyData QuantitaPedaneProperty = RegisterProperty("QuantitaPedane", typeof(double));
        public static readonly PropertyData CartoniXPedaneProperty = RegisterProperty("CartoniXPedane", typeof(int));
        public static readonly PropertyData QuantitaStratiProperty = RegisterProperty("QuantitaStrati", typeof(double));
        public static readonly PropertyData CartoniXStratoProperty = RegisterProperty("CartoniXStrato", typeof(double));
        public static readonly PropertyData QuantitaCartoniProperty = RegisterProperty("QuantitaCartoni", typeof(double));
        public static readonly PropertyData PezziXCartoniProperty = RegisterProperty("PezziXCartoni", typeof(double));
        public static readonly PropertyData QuantitaPezziProperty = RegisterProperty("QuantitaPezzi", typeof(double));
        public static readonly PropertyData PrezzoLireProperty = RegisterProperty("PrezzoLire", typeof(double));
        public static readonly PropertyData PrezzoEuroProperty = RegisterProperty("PrezzoEuro", typeof(double));
        public static readonly PropertyData Sconto1Property = RegisterProperty("Sconto1", typeof(double));
        public static readonly PropertyData Sconto2Property = RegisterProperty("Sconto2", typeof(double));
        public static readonly PropertyData Sconto3Property = RegisterProperty("Sconto3", typeof(double));
        public static readonly PropertyData Sconto4Property = RegisterProperty("Sconto4", typeof(double));
        public static readonly PropertyData Sconto5Property = RegisterProperty("Sconto5", typeof(double));
        public static readonly PropertyData TipoUltimoScontoProperty = RegisterProperty("TipoUltimoSconto", typeof(string));
        public static readonly PropertyData QuantitaImpegnoMinimoProperty = RegisterProperty("QuantitaImpegnoMinimo", typeof(double));
        public static readonly PropertyData ImportoScontoProperty = RegisterProperty("ImportoSconto", typeof(double));
        public static readonly PropertyData QuantitaScontoProperty = RegisterProperty("QuantitaSconto", typeof(int));
        public static readonly PropertyData PrezzoNettoProperty = RegisterProperty("PrezzoNetto", typeof(double));
        public static readonly PropertyData CodiceIvaProperty = RegisterProperty("CodiceIva", typeof(string));
        public static readonly PropertyData TipoProvvigioneProperty = RegisterProperty("TipoProvvigione", typeof(string));
        public static readonly PropertyData ProvviggioneProperty = RegisterProperty("Provviggione", typeof(int));
        public static readonly PropertyData QuantitaConsegnataProperty = RegisterProperty("QuantitaConsegnata", typeof(double));
        public static readonly PropertyData QuantitaNonConsegnataProperty = RegisterProperty("QuantitaNonConsegnata", typeof(double));
        public static readonly PropertyData CodiceAziendaProperty = RegisterProperty("CodiceAzienda", typeof(string));
        public static readonly PropertyData QuantitaTotaleProperty = RegisterProperty("QuantitaTotale", typeof(double));
        public static readonly PropertyData CodiceInternoOrdineProperty = RegisterProperty("CodiceInternoOrdine", typeof(int));
        public static readonly PropertyData QuantitaDaEvadereProperty = RegisterProperty("QuantitaDaEvadere", typeof(double));
        public static readonly PropertyData IDMovimentoProperty = RegisterProperty("IDMovimento", typeof(double));
        public static readonly PropertyData QuantitaMag01Property = RegisterProperty("QuantitaMag01", typeof(double));
        public static readonly PropertyData Prezzo01Property = RegisterProperty("Prezzo01", typeof(double));
        public static readonly PropertyData QuantitaMag02Property = RegisterProperty("QuantitaMag02", typeof(double));
        public static readonly PropertyData Prezzo02Property = RegisterProperty("Prezzo02", typeof(double));
        public static readonly PropertyData DescrizioneProperty = RegisterProperty("Descrizione", typeof(string));
        public static readonly PropertyData RiferimentoLottoProperty = RegisterProperty("RiferimentoLotto", typeof(string));
        public static readonly PropertyData CausaleRigaProperty = RegisterProperty("CausaleRiga", typeof(string));
        public static readonly PropertyData CausaleAnnRigaProperty = RegisterProperty("CausaleAnnRiga", typeof(string));
    }
}
