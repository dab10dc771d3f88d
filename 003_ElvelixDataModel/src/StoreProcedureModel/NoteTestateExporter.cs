/*
 * Row model for one exported header record that pairs order and supplier document identifiers with
 * optional dates and two Anagrafica entries. Values live in Catel's property bag through GetValue
 * and SetValue, and the class adds no checks, so whatever the filling code supplies is carried
 * through unchanged.
 */
using System;
using System.Collections.Generic;
using Catel.Data;
using System.Xml.Serialization;
using System.Xml.Schema;
using System.Runtime.Serialization;
using Elvelix.DataModel.DataBaseModel;

namespace Elvelix.DataModel.StoreProcedureModel
{
    [Serializable]
    public class NoteTestateExporter : ModelBase
    {

        #region Properties
        /// <summary>
        /// NumeroRiga is an int with no uniqueness or range rule here; duplicate or zero line
        /// numbers are kept.
        /// </summary>
        public static readonly PropertyData NumeroRigaProperty = RegisterProperty("NumeroRiga", typeof(int));
        public int NumeroRiga
        {
            get { return GetValue<int>(NumeroRigaProperty); }
            set { SetValue(NumeroRigaProperty, value); }
        }
        public static readonly PropertyData CodiceOrdineProperty = RegisterProperty("CodiceOrdine", typeof(string));
        public string CodiceOrdine
        {
            get { return GetValue<string>(CodiceOrdineProperty); }
            set { SetValue(CodiceOrdineProperty, value); }
        }

        public static readonly PropertyData NumeroBollaFornitoreProperty = RegisterProperty("NumeroBollaFornitore", typeof(string));
        public string NumeroBollaFornitore
        {
            get { return GetValue<string>(NumeroBollaFornitoreProperty); }
            set { SetValue(NumeroBollaFornitoreProperty, value); }
        }

        /// <summary>
        /// Nullable dates let a row carry no supplier note date or delivery date; readers must
        /// handle null rather than expect DateTime.MinValue.
        /// </summary>
        public static readonly PropertyData DataBollaFornitoreProperty = RegisterProperty("DataBollaFornitore", typeof(DateTime?));
        public DateTime? DataBollaFornitore
        {
            get { return GetValue<DateTime?>(DataBollaFornitoreProperty); }
            set { SetValue(DataBollaFornitoreProperty, value); }
        }

        public static readonly PropertyData DataConsegnaProperty = RegisterProperty("DataConsegna", typeof(DateTime?));
        public DateTime? DataConsegna
        {
            get { return GetValue<DateTime?>(DataConsegnaProperty); }
            set { SetValue(DataConsegnaProperty, value); }
        }

        /// <summary>
        /// Cliente and DestinazioneCliente are independent references; both may point to the same
        /// Anagrafica instance or be null, and nothing here keeps them consistent.
        /// </summary>
        public static readonly PropertyData ClienteProperty = RegisterProperty("Cliente", typeof(Anagrafica));
        public Anagrafica Cliente
        {
            get { return GetValue<Anagrafica>(ClienteProperty); }
            set { SetValue(ClienteProperty, value); }
        }

        public static readonly PropertyData DestinazioneClienteProperty = RegisterProperty("DestinazioneCliente", typeof(Anagrafica));
        public Anagrafica DestinazioneCliente
        {
            get { return GetValue<Anagrafica>(DestinazioneClienteProperty); }
            set { SetValue(DestinazioneClienteProperty, value); }
        }
        #endregion Properties

        #region Constructor & destructor
        public NoteTestateExporter()
        {
        }
        protected NoteTestateExporter(SerializationInfo info, StreamingContext context) : base(info, context)
        {
        }
        #endregion Constructor & destructor

        #region Override Methods
        /// <summary>
        /// No validation results are added, so missing dates or customers do not stop the model
        /// from being used.
        /// </summary>
        protected override void ValidateFields(List<IFieldValidationResult> validationResults)
        {
        }

        protected override void ValidateBusinessRules(List<IBusinessRuleValidationResult> validationResults)
        {
        }

        #endregion Override Methods
    }
}
