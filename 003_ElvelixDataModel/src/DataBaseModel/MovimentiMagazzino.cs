namespace Elvelix.DataModel.DataBaseModel
{

    using Catel.Data;
    using System;
    using System.Runtime.Serialization;
    /// <summary>
    /// Classe proxy della tabella MOVIMENTIMAGAZZINO presente nella base dati GESTIONALE.
    /// </summary>
    /// <remarks>La classe eredita dalla classe generica ModelBase, che fornisce le funzionalità implementate dal framework
    /// Catel (<c>http://catelproject.com/wiki/</c>):
    /// <list type="bullet"><item><description>Property Changed notification</description></item><item><description>Validation Rules</description></item>
    /// <item><description>Cloning</description></item><item><description>State Management</description></item>
    /// </list></remarks>
    /// <seealso cref="ModelBase"/>
    [Serializable]
    public class MovimentiMagazzino : ModelBase
    {

        #region Constructors

        /// <summary>
        /// Costruttore della classe.
        /// </summary>
        public MovimentiMagazzino()
            : base()
        {                        
        }

        /// <summary>
        /// Costruttore per la deserializzazione.
        /// </summary>
        /// <param name="info"></param>
        /// <param name="context"></param>
        protected MovimentiMagazzino(SerializationInfo info, StreamingContext context) : base(info, context)
        {
        }
        
        #endregion

        /// <summary>
        /// Campo ID nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData IDProperty = RegisterProperty("ID", typeof(int), null, null, true, true, true);

        /// <summary>
        /// Campo ID nella tabella MovimentiMagazzino del database.
        /// </summary>
        public int ID
        {
            // The type argument of GetValue must match the type registered in IDProperty, int
            // here. The getter and setter must also use the same PropertyData field, because Catel
            // keeps the value under that registration and not in a field of this class.
            get { return GetValue<int>(IDProperty); }
            // SetValue goes through Catel, which raises PropertyChanged under the registered name
            // "ID" and marks the model as changed. That name string must stay equal to the
            // property name, or bindings and change tracking will refer to a property that does
            // not exist.
            set { SetValue(IDProperty, value); }
        }

       
        /// <summary>
        /// Campo Data nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData DataProperty = RegisterProperty("Data", typeof(DateTime), null, null, true, true, true);

        /// <summary>
        /// Campo Data nella tabella MovimentiMagazzino del database.
        /// </summary>
        public DateTime Data
        {
            // Data is registered with a null default, so the getter relies on how Catel handles a
            // null default for a value type. Code reading a record that was never loaded should
            // not assume a meaningful date.
            get { return GetValue<DateTime>(DataProperty); }
            set { SetValue(DataProperty, value); }
        }

        /// <summary>
        /// Campo Numero nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData NumeroProperty = RegisterProperty("Numero", typeof(int), null, null, true, true, true);

        /// <summary>
        /// Campo Numero nella tabella MovimentiMagazzino del database.
        /// </summary>
        public int Numero
        {
            // Numero is an int and NumeroAlfa is a separate string. This class never keeps the two
            // in step, so setting one leaves the other unchanged.
            get { return GetValue<int>(NumeroProperty); }
            set { SetValue(NumeroProperty, value); }
        }


        /// <summary>
        /// Campo NumeroAlfa nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData NumeroAlfaProperty = RegisterProperty("NumeroAlfa", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Campo NumeroAlfa nella tabella MovimentiMagazzino del database.
        /// </summary>
        public string NumeroAlfa
        {
            // Registered with a null default, so this returns null until a value is assigned.
            // Callers must handle null as well as an empty string.
            get { return GetValue<string>(NumeroAlfaProperty); }
            set { SetValue(NumeroAlfaProperty, value); }
        }


        /// <summary>
        /// Campo Magazzino nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData MagazzinoProperty = RegisterProperty("Magazzino", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Campo Magazzino nella tabella MovimentiMagazzino del database.
        /// </summary>
        public string Magazzino
        {
            // Magazzino holds a code as free text, and this class does not validate it against any
            // list. A null or unknown value is stored as given.
            get { return GetValue<string>(MagazzinoProperty); }
            set { SetValue(MagazzinoProperty, value); }
        }

        /// <summary>
        /// Campo CodiceInternoArticolo nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData CodiceInternoArticoloProperty = RegisterProperty("CodiceInternoArticolo", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Campo CodiceInternoArticolo nella tabella MovimentiMagazzino del database.
        /// </summary>
        public string CodiceInternoArticolo
        {
            get { return GetValue<string>(CodiceInternoArticoloProperty); }
            set { SetValue(CodiceInternoArticoloProperty, value); }
        }

        /// <summary>
        /// Campo UnitaMisura nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData UnitaMisuraProperty = RegisterProperty("UnitaMisura", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Campo UnitaMisura nella tabella MovimentiMagazzino del database.
        /// </summary>
        public string UnitaMisura
        {
            get { return GetValue<string>(UnitaMisuraProperty); }
            set { SetValue(UnitaMisuraProperty, value); }
        }

       
        /// <summary>
        /// Campo QuantitaPedane nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData QuantitaPedaneProperty = RegisterProperty("QuantitaPedane", typeof(double), null, null, true, true, true);

        /// <summary>
        /// Campo QuantitaPedane nella tabella MovimentiMagazzino del database.
        /// </summary>
        public double QuantitaPedane
        {
            // The pallet, layer, carton and piece figures are stored independently. No setter
            // recomputes the others, so QuantitaPedane times CartoniXPedane is not guaranteed to
            // equal QuantitaCartoni unless the caller keeps them consistent.
            get { return GetValue<double>(QuantitaPedaneProperty); }
            set { SetValue(QuantitaPedaneProperty, value); }
        }

        /// <summary>
        /// Campo CartoniXPedane nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData CartoniXPedaneProperty = RegisterProperty("CartoniXPedane", typeof(double), null, null, true, true, true);

        /// <summary>
        /// Campo CartoniXPedane nella tabella MovimentiMagazzino del database.
        /// </summary>
        public double CartoniXPedane
        {
            // CartoniXPedane is a double, like the other quantity fields. Any change of type must
            // also change the typeof in its RegisterProperty call.
            get { return GetValue<double>(CartoniXPedaneProperty); }
            set { SetValue(CartoniXPedaneProperty, value); }
        }

        /// <summary>
        /// Campo QuantitaStrati nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData QuantitaStratiProperty = RegisterProperty("QuantitaStrati", typeof(double), null, null, true, true, true);

        /// <summary>
        /// Campo QuantitaStrati nella tabella MovimentiMagazzino del database.
        /// </summary>
        public double QuantitaStrati
        {
            get { return GetValue<double>(QuantitaStratiProperty); }
            set { SetValue(QuantitaStratiProperty, value); }
        }

        /// <summary>
        /// Campo CartoniXStrato nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData CartoniXStratoProperty = RegisterProperty("CartoniXStrato", typeof(double), null, null, true, true, true);

        /// <summary>
        /// Campo CartoniXStrato nella tabella MovimentiMagazzino del database.
        /// </summary>
        public double CartoniXStrato
        {
            get { return GetValue<double>(CartoniXStratoProperty); }
            set { SetValue(CartoniXStratoProperty, value); }
        }

        /// <summary>
        /// Campo QuantitaCartoni nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData QuantitaCartoniProperty = RegisterProperty("QuantitaCartoni", typeof(double), null, null, true, true, true);

        /// <summary>
        /// Campo QuantitaCartoni nella tabella MovimentiMagazzino del database.
        /// </summary>
        public double QuantitaCartoni
        {
            get { return GetValue<double>(QuantitaCartoniProperty); }
            set { SetValue(QuantitaCartoniProperty, value); }
        }

        /// <summary>
        /// Campo PezziXCartoni nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData PezziXCartoniProperty = RegisterProperty("PezziXCartoni", typeof(double), null, null, true, true, true);

        /// <summary>
        /// Campo PezziXCartoni nella tabella MovimentiMagazzino del database.
        /// </summary>
        public double PezziXCartoni
        {
            // PezziXCartoni and QuantitaPezzi are separate stored values. Nothing here multiplies
            // carton counts into piece counts.
            get { return GetValue<double>(PezziXCartoniProperty); }
            set { SetValue(PezziXCartoniProperty, value); }
        }

        /// <summary>
        /// Campo QuantitaPezzi nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData QuantitaPezziProperty = RegisterProperty("QuantitaPezzi", typeof(double), null, null, true, true, true);

        /// <summary>
        /// Campo QuantitaPezzi nella tabella MovimentiMagazzino del database.
        /// </summary>
        public double QuantitaPezzi
        {
            get { return GetValue<double>(QuantitaPezziProperty); }
            set { SetValue(QuantitaPezziProperty, value); }
        }

        
        /// <summary>
        /// Campo PrezzoLire nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData PrezzoLireProperty = RegisterProperty("PrezzoLire", typeof(double), null, null, true, true, true);

        /// <summary>
        /// Campo PrezzoLire nella tabella MovimentiMagazzino del database.
        /// </summary>
        public double PrezzoLire
        {
            // PrezzoLire and PrezzoEuro are independent fields. Setting one never converts or
            // updates the other, so any code that writes prices must set both if both are read.
            get { return GetValue<double>(PrezzoLireProperty); }
            set { SetValue(PrezzoLireProperty, value); }
        }

        /// <summary>
        /// Campo PrezzoEuro nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData PrezzoEuroProperty = RegisterProperty("PrezzoEuro", typeof(double), null, null, true, true, true);

        /// <summary>
        /// Campo PrezzoEuro nella tabella MovimentiMagazzino del database.
        /// </summary>
        public double PrezzoEuro
        {
            // PrezzoEuro is stored as a double, so amounts carry binary floating-point rounding.
            // Comparisons for equality should allow for that.
            get { return GetValue<double>(PrezzoEuroProperty); }
            set { SetValue(PrezzoEuroProperty, value); }
        }

        /// <summary>
        /// Campo Sconto1 nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData Sconto1Property = RegisterProperty("Sconto1", typeof(double), null, null, true, true, true);

        /// <summary>
        /// Campo Sconto1 nella tabella MovimentiMagazzino del database.
        /// </summary>
        public double Sconto1
        {
            // Sconto1 through Sconto5 are stored as given. This class applies none of them, and
            // PrezzoNetto is not derived from them here.
            get { return GetValue<double>(Sconto1Property); }
            set { SetValue(Sconto1Property, value); }
        }

        /// <summary>
        /// Campo Sconto2 nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData Sconto2Property = RegisterProperty("Sconto2", typeof(double), null, null, true, true, true);

        /// <summary>
        /// Campo Sconto2 nella tabella MovimentiMagazzino del database.
        /// </summary>
        public double Sconto2
        {
            get { return GetValue<double>(Sconto2Property); }
            set { SetValue(Sconto2Property, value); }
        }

        /// <summary>
        /// Campo Sconto3 nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData Sconto3Property = RegisterProperty("Sconto3", typeof(double), null, null, true, true, true);

        /// <summary>
        /// Campo Sconto3 nella tabella MovimentiMagazzino del database.
        /// </summary>
        public double Sconto3
        {
            get { return GetValue<double>(Sconto3Property); }
            set { SetValue(Sconto3Property, value); }
        }

        /// <summary>
        /// Campo Sconto4 nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData Sconto4Property = RegisterProperty("Sconto4", typeof(double), null, null, true, true, true);

        /// <summary>
        /// Campo Sconto4 nella tabella MovimentiMagazzino del database.
        /// </summary>
        public double Sconto4
        {
            get { return GetValue<double>(Sconto4Property); }
            set { SetValue(Sconto4Property, value); }
        }

        /// <summary>
        /// Campo Sconto5 nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData Sconto5Property = RegisterProperty("Sconto5", typeof(double), null, null, true, true, true);

        /// <summary>
        /// Campo Sconto5 nella tabella MovimentiMagazzino del database.
        /// </summary>
        public double Sconto5
        {
            get { return GetValue<double>(Sconto5Property); }
            set { SetValue(Sconto5Property, value); }
        }

        /// <summary>
        /// Campo TipoUltimoSconto nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData TipoUltimoScontoProperty = RegisterProperty("TipoUltimoSconto", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Campo TipoUltimoSconto nella tabella MovimentiMagazzino del database.
        /// </summary>
        public string TipoUltimoSconto
        {
            // TipoUltimoSconto is free text, and this class does not check it against the five
            // discount fields.
            get { return GetValue<string>(TipoUltimoScontoProperty); }
            set { SetValue(TipoUltimoScontoProperty, value); }
        }

        /// <summary>
        /// Campo QuantitaImpegnoMinimo nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData QuantitaImpegnoMinimoProperty = RegisterProperty("QuantitaImpegnoMinimo", typeof(double), null, null, true, true, true);

        /// <summary>
        /// Campo QuantitaImpegnoMinimo nella tabella MovimentiMagazzino del database.
        /// </summary>
        public double QuantitaImpegnoMinimo
        {
            get { return GetValue<double>(QuantitaImpegnoMinimoProperty); }
            set { SetValue(QuantitaImpegnoMinimoProperty, value); }
        }

        /// <summary>
        /// Campo ImportoSconto nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData ImportoScontoProperty = RegisterProperty("ImportoSconto", typeof(double), null, null, true, true, true);

        /// <summary>
        /// Campo ImportoSconto nella tabella MovimentiMagazzino del database.
        /// </summary>
        public double ImportoSconto
        {
            // ImportoSconto is stored independently of Sconto1 through Sconto5 and of PrezzoNetto.
            // Changing one does not adjust the others.
            get { return GetValue<double>(ImportoScontoProperty); }
            set { SetValue(ImportoScontoProperty, value); }
        }

        /// <summary>
        /// Campo QuantitaSconto nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData QuantitaScontoProperty = RegisterProperty("QuantitaSconto", typeof(int), null, null, true, true, true);

        /// <summary>
        /// Campo QuantitaSconto nella tabella MovimentiMagazzino del database.
        /// </summary>
        public int QuantitaSconto
        {
            // QuantitaSconto is registered as int, unlike the double quantity fields around it.
            // The getter, the setter and the registration must change together if the column type
            // changes.
            get { return GetValue<int>(QuantitaScontoProperty); }
            set { SetValue(QuantitaScontoProperty, value); }
        }

        /// <summary>
        /// Campo PrezzoNetto nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData PrezzoNettoProperty = RegisterProperty("PrezzoNetto", typeof(double), null, null, true, true, true);

        /// <summary>
        /// Campo PrezzoNetto nella tabella MovimentiMagazzino del database.
        /// </summary>
        public double PrezzoNetto
        {
            // PrezzoNetto is a stored value, not a computed one. Code that changes prices or
            // discounts must set it explicitly for it to stay in line.
            get { return GetValue<double>(PrezzoNettoProperty); }
            set { SetValue(PrezzoNettoProperty, value); }
        }


        /// <summary>
        /// Campo CodiceIva nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData CodiceIvaProperty = RegisterProperty("CodiceIva", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Campo CodiceIva nella tabella MovimentiMagazzino del database.
        /// </summary>
        public string CodiceIva
        {
            // CodiceIva is free text with a null default. Resolving the actual rate happens
            // outside this class.
            get { return GetValue<string>(CodiceIvaProperty); }
            set { SetValue(CodiceIvaProperty, value); }
        }

        /// <summary>
        /// Campo TipoProvvigione nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData TipoProvvigioneProperty = RegisterProperty("TipoProvvigione", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Campo TipoProvvigione nella tabella MovimentiMagazzino del database.
        /// </summary>
        public string TipoProvvigione
        {
            get { return GetValue<string>(TipoProvvigioneProperty); }
            set { SetValue(TipoProvvigioneProperty, value); }
        }

        /// <summary>
        /// Campo Provviggione nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData ProvviggioneProperty = RegisterProperty("Provviggione", typeof(int), null, null, true, true, true);

        /// <summary>
        /// Campo Provviggione nella tabella MovimentiMagazzino del database.
        /// </summary>
        public int Provviggione
        {
            // Provviggione is registered as int, while TipoProvvigione is a separate string.
            // Neither setter reads or validates the other.
            get { return GetValue<int>(ProvviggioneProperty); }
            set { SetValue(ProvviggioneProperty, value); }
        }


        /// <summary>
        /// Campo QuantitaConsegnata nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData QuantitaConsegnataProperty = RegisterProperty("QuantitaConsegnata", typeof(double), null, null, true, true, true);

        /// <summary>
        /// Campo QuantitaConsegnata nella tabella MovimentiMagazzino del database.
        /// </summary>
        public double QuantitaConsegnata
        {
            // QuantitaConsegnata and QuantitaNonConsegnata are set independently. Their sum is not
            // forced to match QuantitaTotale or QuantitaDaEvadere.
            get { return GetValue<double>(QuantitaConsegnataProperty); }
            set { SetValue(QuantitaConsegnataProperty, value); }
        }

        /// <summary>
        /// Campo QuantitaNonConsegnata nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData QuantitaNonConsegnataProperty = RegisterProperty("QuantitaNonConsegnata", typeof(double), null, null, true, true, true);

        /// <summary>
        /// Campo QuantitaNonConsegnata nella tabella MovimentiMagazzino del database.
        /// </summary>
        public double QuantitaNonConsegnata
        {
            get { return GetValue<double>(QuantitaNonConsegnataProperty); }
            set { SetValue(QuantitaNonConsegnataProperty, value); }
        }

        

        /// <summary>
        /// Campo CodiceAzienda nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData CodiceAziendaProperty = RegisterProperty("CodiceAzienda", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Campo CodiceAzienda nella tabella MovimentiMagazzino del database.
        /// </summary>
        public string CodiceAzienda
        {
            get { return GetValue<string>(CodiceAziendaProperty); }
            set { SetValue(CodiceAziendaProperty, value); }
        }

        /// <summary>
        /// Campo QuantitaTotale nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData QuantitaTotaleProperty = RegisterProperty("QuantitaTotale", typeof(double), null, null, true, true, true);

        /// <summary>
        /// Campo QuantitaTotale nella tabella MovimentiMagazzino del database.
        /// </summary>
        public double QuantitaTotale
        {
            // QuantitaTotale is stored, not summed from the other quantity fields. A caller that
            // updates pallets, cartons or pieces must also update this value.
            get { return GetValue<double>(QuantitaTotaleProperty); }
            set { SetValue(QuantitaTotaleProperty, value); }
        }

        /// <summary>
        /// Campo CodiceInternoOrdine nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData CodiceInternoOrdineProperty = RegisterProperty("CodiceInternoOrdine", typeof(double), null, null, true, true, true);

        /// <summary>
        /// Campo CodiceInternoOrdine nella tabella MovimentiMagazzino del database.
        /// </summary>
        public double CodiceInternoOrdine
        {
            // CodiceInternoOrdine is registered as double, so the getter and setter use double.
            // Switching to an integer type means changing the registration too, or GetValue will
            // fail on the type mismatch.
            get { return GetValue<double>(CodiceInternoOrdineProperty); }
            set { SetValue(CodiceInternoOrdineProperty, value); }
        }

        /// <summary>
        /// Campo QuantitaDaEvadere nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData QuantitaDaEvadereProperty = RegisterProperty("QuantitaDaEvadere", typeof(double), null, null, true, true, true);

        /// <summary>
        /// Campo QuantitaDaEvadere nella tabella MovimentiMagazzino del database.
        /// </summary>
        public double QuantitaDaEvadere
        {
            // QuantitaDaEvadere is a plain stored double. Nothing here decreases it when
            // QuantitaConsegnata changes.
            get { return GetValue<double>(QuantitaDaEvadereProperty); }
            set { SetValue(QuantitaDaEvadereProperty, value); }
        }

        /// <summary>
        /// Campo IDMovimento nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData IDMovimentoProperty = RegisterProperty("IDMovimento", typeof(double), null, null, true, true, true);

        /// <summary>
        /// Campo IDMovimento nella tabella MovimentiMagazzino del database.
        /// </summary>
        public double IDMovimento
        {
            // IDMovimento is registered as double, separately from the int ID key. The two are
            // unrelated as far as this class is concerned.
            get { return GetValue<double>(IDMovimentoProperty); }
            set { SetValue(IDMovimentoProperty, value); }
        }

        /// <summary>
        /// Campo Libero2 nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData Libero2Property = RegisterProperty("Libero2", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Campo Libero2 nella tabella MovimentiMagazzino del database.
        /// </summary>
        public string Libero2
        {
            // The Libero fields are untyped strings with a null default. Their meaning depends
            // entirely on the code that writes them.
            get { return GetValue<string>(Libero2Property); }
            set { SetValue(Libero2Property, value); }
        }

        /// <summary>
        /// Campo Libero3 nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData Libero3Property = RegisterProperty("Libero3", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Campo Libero3 nella tabella MovimentiMagazzino del database.
        /// </summary>
        public string Libero3
        {
            get { return GetValue<string>(Libero3Property); }
            set { SetValue(Libero3Property, value); }
        }

        /// <summary>
        /// Campo Libero4 nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData Libero4Property = RegisterProperty("Libero4", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Campo Libero4 nella tabella MovimentiMagazzino del database.
        /// </summary>
        public string Libero4
        {
            get { return GetValue<string>(Libero4Property); }
            set { SetValue(Libero4Property, value); }
        }

        /// <summary>
        /// Campo Libero5 nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData Libero5Property = RegisterProperty("Libero5", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Campo Libero5 nella tabella MovimentiMagazzino del database.
        /// </summary>
        public string Libero5
        {
            get { return GetValue<string>(Libero5Property); }
            set { SetValue(Libero5Property, value); }
        }

        /// <summary>
        /// Campo Libero6 nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData Libero6Property = RegisterProperty("Libero6", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Campo Libero6 nella tabella MovimentiMagazzino del database.
        /// </summary>
        public string Libero6
        {
            get { return GetValue<string>(Libero6Property); }
            set { SetValue(Libero6Property, value); }
        }

        /// <summary>
        /// Campo CodiceClienteFornitore nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData CodiceClienteFornitoreProperty = RegisterProperty("CodiceClienteFornitore", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Campo CodiceClienteFornitore nella tabella MovimentiMagazzino del database.
        /// </summary>
        public string CodiceClienteFornitore
        {
            // CodiceClienteFornitore holds one code for either party. This class does not record
            // which kind it is.
            get { return GetValue<string>(CodiceClienteFornitoreProperty); }
            set { SetValue(CodiceClienteFornitoreProperty, value); }
        }


        /// <summary>
        /// Campo Agente nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData AgenteProperty = RegisterProperty("Agente", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Campo Agente nella tabella MovimentiMagazzino del database.
        /// </summary>
        public string Agente
        {
            get { return GetValue<string>(AgenteProperty); }
            set { SetValue(AgenteProperty, value); }
        }

        /// <summary>
        /// Campo CodiceListino nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData CodiceListinoProperty = RegisterProperty("CodiceListino", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Campo CodiceListino nella tabella MovimentiMagazzino del database.
        /// </summary>
        public string CodiceListino
        {
            get { return GetValue<string>(CodiceListinoProperty); }
            set { SetValue(CodiceListinoProperty, value); }
        }

        /// <summary>
        /// Campo CodiceCausale nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData CodiceCausaleProperty = RegisterProperty("CodiceCausale", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Campo CodiceCausale nella tabella MovimentiMagazzino del database.
        /// </summary>
        public string CodiceCausale
        {
            // CodiceCausale is stored as given, and any effect it has on stock movement direction
            // is not applied here.
            get { return GetValue<string>(CodiceCausaleProperty); }
            set { SetValue(CodiceCausaleProperty, value); }
        }

        /// <summary>
        /// Campo Filiale nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData FilialeProperty = RegisterProperty("Filiale", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Campo Filiale nella tabella MovimentiMagazzino del database.
        /// </summary>
        public string Filiale
        {
            // Filiale, TabellaOrigine and TrasmissioneFiliale are independent strings. Setting one
            // never changes the others.
            get { return GetValue<string>(FilialeProperty); }
            set { SetValue(FilialeProperty, value); }
        }

        /// <summary>
        /// Campo TabellaOrigine nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData TabellaOrigineProperty = RegisterProperty("TabellaOrigine", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Campo TabellaOrigine nella tabella MovimentiMagazzino del database.
        /// </summary>
        public string TabellaOrigine
        {
            get { return GetValue<string>(TabellaOrigineProperty); }
            set { SetValue(TabellaOrigineProperty, value); }
        }

        /// <summary>
        /// Campo TrasmissioneFiliale nella tabella MovimentiMagazzino del database.
        /// </summary>
        public static readonly PropertyData TrasmissioneFilialeProperty = RegisterProperty("TrasmissioneFiliale", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Campo TrasmissioneFiliale nella tabella MovimentiMagazzino del database.
        /// </summary>
        public string TrasmissioneFiliale
        {
            get { return GetValue<string>(TrasmissioneFilialeProperty); }
            set { SetValue(TrasmissioneFilialeProperty, value); }
        }


    }
}
