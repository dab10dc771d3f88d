namespace Elvelix.DataModel.StoreProcedureModel
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.Runtime.Serialization;

    using Catel.Data;

    /// <summary>
    /// Row shape for a picking sequence: stored values only, no computed members. Nothing here
    /// orders instances; sorting by SequenzaPrelievo is up to the consumer.
    /// </summary>
    [Serializable]
    public class SequenzaPrelievoOrdine : ModelBase
    {
        /// <summary>
        /// Needed because the serialization constructor below removes the implicit parameterless
        /// one.
        /// </summary>
        public SequenzaPrelievoOrdine()
        {
        }

        /// <summary>
        /// Binary-formatter entry point; the base restores the registered values from info.
        /// </summary>
        protected SequenzaPrelievoOrdine(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }

        #region Properties

        /// <summary>
        /// Gets or sets the "CodiceMappa" property.
        /// </summary>
        public string CodiceMappa
        {
            // CodiceMappa is text, so sorting by it compares characters: "10" sorts before "9".
            // Use SequenzaPrelievo for numeric order.
            get { return GetValue<string>(CodiceMappaProperty); }
            set { SetValue(CodiceMappaProperty, value); }
        }

        /// <summary>
        /// Registers the "CodiceMappa" property.
        /// </summary>
        public static readonly PropertyData CodiceMappaProperty = RegisterProperty("CodiceMappa", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "SequenzaPrelievo" property.
        /// </summary>
        public int SequenzaPrelievo
        {
            // Int, so ordering by it is numeric: 9 before 10. Duplicates are not prevented here,
            // and List.Sort does not keep the relative order of equal keys. Add a second key if
            // the order must be repeatable.
            get { return GetValue<int>(SequenzaPrelievoProperty); }
            set { SetValue(SequenzaPrelievoProperty, value); }
        }

        /// <summary>
        /// Registers the "SequenzaPrelievo" property.
        /// </summary>
        public static readonly PropertyData SequenzaPrelievoProperty = RegisterProperty("SequenzaPrelievo", typeof(int), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "PuntoStop" property.
        /// </summary>
        public bool PuntoStop
        {
            // Plain bool. The registration below must stay typeof(bool) to match this getter.
            get { return GetValue<bool>(PuntoStopProperty); }
            set { SetValue(PuntoStopProperty, value); }
        }

        /// <summary>
        /// Registers the "PuntoStop" property.
        /// </summary>
        public static readonly PropertyData PuntoStopProperty = RegisterProperty("PuntoStop", typeof(bool), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "CodiceArticolo" property.
        /// </summary>
        public string CodiceArticolo
        {
            get { return GetValue<string>(CodiceArticoloProperty); }
            set { SetValue(CodiceArticoloProperty, value); }
        }

        /// <summary>
        /// Registers the "CodiceArticolo" property.
        /// </summary>
        public static readonly PropertyData CodiceArticoloProperty = RegisterProperty("CodiceArticolo", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "CodiceInternoArticolo" property.
        /// </summary>
        public string CodiceInternoArticolo
        {
            get { return GetValue<string>(CodiceInternoArticoloProperty); }
            set { SetValue(CodiceInternoArticoloProperty, value); }
        }

        /// <summary>
        /// Registers the "CodiceInternoArticolo" property.
        /// </summary>
        public static readonly PropertyData CodiceInternoArticoloProperty = RegisterProperty("CodiceInternoArticolo", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "DescrizioneArticolo" property.
        /// </summary>
        public string DescrizioneArticolo
        {
            get { return GetValue<string>(DescrizioneArticoloProperty); }
            set { SetValue(DescrizioneArticoloProperty, value); }
        }

        /// <summary>
        /// Registers the "DescrizioneArticolo" property.
        /// </summary>
        public static readonly PropertyData DescrizioneArticoloProperty = RegisterProperty("DescrizioneArticolo", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "RiferimentoMappa" property.
        /// </summary>
        public string RiferimentoMappa
        {
            get { return GetValue<string>(RiferimentoMappaProperty); }
            set { SetValue(RiferimentoMappaProperty, value); }
        }

        /// <summary>
        /// Registers the "RiferimentoMappa" property.
        /// </summary>
        public static readonly PropertyData RiferimentoMappaProperty = RegisterProperty("RiferimentoMappa", typeof(string), null, null, true, true, true);

        /// <summary>
        /// Gets or sets the "IDMappa" property.
        /// </summary>
        public int IDMappa
        {
            // Int, the same type as IDMappa on PartiteMagazzinoTestate, so the two compare without
            // conversion.
            get { return GetValue<int>(IDMappaProperty); }
            set { SetValue(IDMappaProperty, value); }
        }

        /// <summary>
        /// Registers the "IDMappa" property.
        /// </summary>
        public static readonly PropertyData IDMappaProperty = RegisterProperty("IDMappa", typeof(int), null, null, true, true, true);

        #endregion

        #region Methods

        /// <summary>
        /// Validates fields for errors.
        /// </summary>
        /// <param name="validationResults">List of validation results.</param>
        protected override void ValidateFields(List<IFieldValidationResult> validationResults)
        {
        }

        /// <summary>
        /// Validates the business rules for errors.
        /// </summary>
        /// <param name="validationResults">List of validation results.</param>
        protected override void ValidateBusinessRules(List<IBusinessRuleValidationResult> validationResults)
        {
        }

        #endregion
    }
}
