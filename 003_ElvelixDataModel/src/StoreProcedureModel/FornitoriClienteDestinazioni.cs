namespace Elvelix.DataModel.StoreProcedureModel
{
    using System;
    using Catel.Data;
    using System.Runtime.Serialization;
    using System.Collections.Generic;
    using Elvelix.DataModel.DataBaseModel;

    /// <summary>
    /// FornitoriClienteDestinazioni.
    /// </summary>
    [Serializable]
    public class FornitoriClienteDestinazioni : ModelBase
    {
        #region Constructors
        /// <summary>
        /// Optional constructor that provides extra support in case of deserialization.
        /// </summary>
        /// <param name="info"> SerializationInfo.</param>
        /// <param name="context"> StreamingContext.</param>
        protected FornitoriClienteDestinazioni(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }

        /// <summary>
        /// Initializes a new object of the <see cref="FornitoriClienteDestinazioni" /> class.
        /// </summary>
        public FornitoriClienteDestinazioni()
        {
        }
        #endregion

        #region Properties

        /// <summary>
        /// Cliente Bind.
        /// </summary>
        public Anagrafica Cliente
        {
            // Cliente and Fornitore are both Anagrafica, so assigning one party's record to the
            // other compiles without complaint. Only the property used tells the two roles apart.
            get { return GetValue<Anagrafica>(ClienteProperty); }
            set { SetValue(ClienteProperty, value); }
        }

        /// <summary>
        /// Register the Cliente property so it is known in the class.
        /// </summary>
        public static readonly PropertyData ClienteProperty = RegisterProperty("Cliente", typeof(Anagrafica));

        /// <summary>
        /// Fornitore Bind.
        /// </summary>
        public Anagrafica Fornitore
        {
            // The string passed to RegisterProperty must match this property's name, because Catel
            // keys the stored value and the change notification on that string. Rename both
            // together.
            get { return GetValue<Anagrafica>(FornitoreProperty); }
            set { SetValue(FornitoreProperty, value); }
        }

        /// <summary>
        /// Register the Fornitore property so it is known in the class.
        /// </summary>
        public static readonly PropertyData FornitoreProperty = RegisterProperty("Fornitore", typeof(Anagrafica));

        /// <summary>
        /// LineeMarchio Bind.
        /// </summary>
        public LineeMarchio LineeMarchio
        {
            // Nothing here ties LineeMarchio to Marchio, so a line can be stored next to a
            // different Marchio. Any agreement between them has to be kept by the code that fills
            // the record.
            get { return GetValue<LineeMarchio>(LineeMarchioProperty); }
            set { SetValue(LineeMarchioProperty, value); }
        }

        /// <summary>
        /// Register the LineeMarchio property so it is known in the class.
        /// </summary>
        public static readonly PropertyData LineeMarchioProperty = RegisterProperty("LineeMarchio", typeof(LineeMarchio));

        /// <summary>
        /// Marchio Bind.
        /// </summary>
        public Marchio Marchio
        {
            get { return GetValue<Marchio>(MarchioProperty); }
            set { SetValue(MarchioProperty, value); }
        }

        /// <summary>
        /// Register the Marchio property so it is known in the class.
        /// </summary>
        public static readonly PropertyData MarchioProperty = RegisterProperty("Marchio", typeof(Marchio));

        /// <summary>
        /// FornitoreDestinazione Bind.
        /// </summary>
        public FornitoreDestinazione FornitoreDestinazione
        {
            // FornitoreDestinazione and AnagraficaDestinazioni are stored independently. Setting
            // one never clears or updates the other.
            get { return GetValue<FornitoreDestinazione>(FornitoreDestinazioneProperty); }
            set { SetValue(FornitoreDestinazioneProperty, value); }
        }

        /// <summary>
        /// Register the FornitoreDestinazione property so it is known in the class.
        /// </summary>
        public static readonly PropertyData FornitoreDestinazioneProperty = RegisterProperty("FornitoreDestinazione", typeof(FornitoreDestinazione));

        /// <summary>
        /// AnagraficaDestinazioni Bind.
        /// </summary>
        public AnagraficaDestinazioni AnagraficaDestinazioni
        {
            // Every object referenced here is serialized along with this record. Each referenced
            // type must therefore be serializable itself, or the deserialization constructor
            // cannot rebuild the graph.
            get { return GetValue<AnagraficaDestinazioni>(AnagraficaDestinazioniProperty); }
            set { SetValue(AnagraficaDestinazioniProperty, value); }
        }

        /// <summary>
        /// Register the AnagraficaDestinazioni property so it is known in the class.
        /// </summary>
        public static readonly PropertyData AnagraficaDestinazioniProperty = RegisterProperty("AnagraficaDestinazioni", typeof(AnagraficaDestinazioni));

    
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
