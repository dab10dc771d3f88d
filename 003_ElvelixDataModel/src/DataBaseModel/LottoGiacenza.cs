/*
 * Defines a Catel model that carries eleven typed values: six strings, a double, two nullable
 * dates and two longs. Each value is kept in ModelBase's property store rather than in a backing
 * field. Every property pairs a static PropertyData registration with a getter and setter that go
 * through GetValue and SetValue, so every read and write passes through Catel, which can raise
 * change notifications. The class is marked serializable and supplies the serialization
 * constructor, and its two validation overrides add no results.
 */
namespace Elvelix.DataModel.DataBaseModel
{
    using Catel.Data;
    using System;
    using System.Collections.Generic;
    using System.Runtime.Serialization;

    [Serializable]
    public class LottoGiacenza : ModelBase
    {
        /// <summary>
        /// Parameterless constructor for ordinary creation; values are filled in afterwards through
        /// the property setters.
        /// </summary>
        public LottoGiacenza()
        {

        }

        /// <summary>
        /// Runtime serialization calls this constructor; it passes the SerializationInfo on to
        /// ModelBase, which restores the registered values, so the class needs no code of its own
        /// here.
        /// </summary>
        protected LottoGiacenza(SerializationInfo info, StreamingContext context) : base(info, context)
        {

        }

        public string Tipo
        {
            get { return GetValue<string>(TipoProperty); }
            set { SetValue(TipoProperty, value); }
        }

        /// <summary>
        /// Registered once when the type is initialised, before any instance exists; the name
        /// string must equal the property name, because Catel identifies the value and its change
        /// notifications by that string.
        /// </summary>
        public static readonly PropertyData TipoProperty = RegisterProperty("Tipo", typeof(string), null);

        public string Lotto
        {
            get { return GetValue<string>(LottoProperty); }
            set { SetValue(LottoProperty, value); }
        }

        public static readonly PropertyData LottoProperty = RegisterProperty("Lotto", typeof(string), null);

        public string Fornitore
        {
            get { return GetValue<string>(FornitoreProperty); }
            set { SetValue(FornitoreProperty, value); }
        }

        public static readonly PropertyData FornitoreProperty = RegisterProperty("Fornitore", typeof(string), null);

        public string CodiceInternoArticolo
        {
            get { return GetValue<string>(CodiceInternoArticoloProperty); }
            set { SetValue(CodiceInternoArticoloProperty, value); }
        }

        public static readonly PropertyData CodiceInternoArticoloProperty = RegisterProperty("CodiceInternoArticolo", typeof(string), null);

        public double Pezzi
        {
            get { return GetValue<double>(PezziProperty); }
            set { SetValue(PezziProperty, value); }
        }

        /// <summary>
        /// Typed as double, so the stored count can hold fractional quantities, unlike the long
        /// identifiers further down.
        /// </summary>
        public static readonly PropertyData PezziProperty = RegisterProperty("Pezzi", typeof(double), null);

        public string Documento
        {
            get { return GetValue<string>(DocumentoProperty); }
            set { SetValue(DocumentoProperty, value); }
        }

        public static readonly PropertyData DocumentoProperty = RegisterProperty("Documento", typeof(string), null);

        /// <summary>
        /// Nullable, so a record can carry no document date; the getter then returns null rather
        /// than a default date.
        /// </summary>
        public DateTime? DataDocumento
        {
            get { return GetValue<DateTime?>(DataDocumentoProperty); }
            set { SetValue(DataDocumentoProperty, value); }
        }

        public static readonly PropertyData DataDocumentoProperty = RegisterProperty("DataDocumento", typeof(DateTime?), null);

        public string Magazzino
        {
            get { return GetValue<string>(MagazzinoProperty); }
            set { SetValue(MagazzinoProperty, value); }
        }

        public static readonly PropertyData MagazzinoProperty = RegisterProperty("Magazzino", typeof(string), null);

        /// <summary>
        /// Nullable for the same reason as DataDocumento: a record may have no DataScadenza at all.
        /// </summary>
        public DateTime? DataScadenza
        {
            get { return GetValue<DateTime?>(DataScadenzaProperty); }
            set { SetValue(DataScadenzaProperty, value); }
        }

        public static readonly PropertyData DataScadenzaProperty = RegisterProperty("DataScadenza", typeof(DateTime?), null);

        public long IDLotto
        {
            get { return GetValue<long>(IDLottoProperty); }
            set { SetValue(IDLottoProperty, value); }
        }

        /// <summary>
        /// IDLotto and IDLottoGiacenza are separate long values; nothing in this class links or
        /// checks them against each other.
        /// </summary>
        public static readonly PropertyData IDLottoProperty = RegisterProperty("IDLotto", typeof(long), null);

        public long IDLottoGiacenza
        {
            get { return GetValue<long>(IDLottoGiacenzaProperty); }
            set { SetValue(IDLottoGiacenzaProperty, value); }
        }

        public static readonly PropertyData IDLottoGiacenzaProperty = RegisterProperty("IDLottoGiacenza", typeof(long), null);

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
    }
}
