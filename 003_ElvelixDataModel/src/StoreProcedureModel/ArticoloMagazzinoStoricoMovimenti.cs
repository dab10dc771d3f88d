using System;
using System.Collections.Generic;
using Elvelix.DataModel.DataBaseModel;

namespace Elvelix.DataModel.StoreProcedureModel
{
    using Catel.Data;
    /// <summary>
    /// The ArticoloMagazzinoStoricoMovimenti model.
    /// </summary>
    [Serializable]
    public class ArticoloMagazzinoStoricoMovimenti : ModelBase
    {
        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="ArticoloMagazzinoStoricoMovimenti"/> class.
        /// </summary>
        public ArticoloMagazzinoStoricoMovimenti()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ArticoloMagazzinoStoricoMovimenti"/> class.
        /// </summary>
        /// <param name="info">
        /// Serialization info.
        /// </param>
        /// <param name="context">
        /// Streaming context.
        /// </param>
        protected ArticoloMagazzinoStoricoMovimenti(System.Runtime.Serialization.SerializationInfo info,
            System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        {
        }

        #endregion

        #region Properties
        
        /// <summary>
        /// Gets or sets the <see cref="AnagraficaArticoli"/> property value.
        /// </summary>
        public AnagraficaArticoli AnagraficaArticoli
        {
            // The property shares its name with its type. The typeof(AnagraficaArticoli) in the
            // registration still resolves to the type, so renaming the property does not change
            // what is registered.
            get { return GetValue<AnagraficaArticoli>(AnagraficaArticoliProperty); }
            set { SetValue(AnagraficaArticoliProperty, value); }
        }

        /// <summary>
        /// Register the AnagraficaArticoli property so it is known in the class.
        /// </summary>
        public static readonly PropertyData AnagraficaArticoliProperty = RegisterProperty("AnagraficaArticoli", typeof(AnagraficaArticoli), null);

        /// <summary>
        /// Gets or sets the <see cref="AnagraficaFornitori"/> property value.
        /// </summary>
        public Anagrafica AnagraficaFornitori
        {
            // Despite the plural name this holds one Anagrafica, the same type used for Cliente
            // and Fornitore in the other models. It is null until set.
            get { return GetValue<Anagrafica>(AnagraficaFornitoriProperty); }
            set { SetValue(AnagraficaFornitoriProperty, value); }
        }

        /// <summary>
        /// Register the AnagraficaFornitori property so it is known in the class.
        /// </summary>
        public static readonly PropertyData AnagraficaFornitoriProperty = RegisterProperty("AnagraficaFornitori", typeof(Anagrafica), null);

        /// <summary>
        /// Gets or sets the <see cref="PartiteMagazzinoDettaglio"/> property value.
        /// </summary>
        public List<PartiteMagazzinoDettaglio> PartiteMagazzinoDettaglio
        {
            // Registered with a null default, so the list is null rather than empty until
            // assigned; check for null before enumerating. Adding or removing items changes the
            // List in place without calling SetValue, so no change notification is raised; assign
            // a new list to signal a change.
            get { return GetValue<List<PartiteMagazzinoDettaglio>>(PartiteMagazzinoDettaglioProperty); }
            set { SetValue(PartiteMagazzinoDettaglioProperty, value); }
        }

        /// <summary>
        /// Register the PartiteMagazzinoDettaglio property so it is known in the class.
        /// </summary>
        public static readonly PropertyData PartiteMagazzinoDettaglioProperty = RegisterProperty("PartiteMagazzinoDettaglio", typeof(List<PartiteMagazzinoDettaglio>), null);

        /// <summary>
        /// Gets or sets the <see cref="PartiteMagazzinoTestate"/> property value.
        /// </summary>
        public PartiteMagazzinoTestate PartiteMagazzinoTestate
        {
            // A single header object alongside the list of detail rows. Nothing here checks that
            // those details belong to this header.
            get { return GetValue<PartiteMagazzinoTestate>(PartiteMagazzinoTestateProperty); }
            set { SetValue(PartiteMagazzinoTestateProperty, value); }
        }

        /// <summary>
        /// Register the PartiteMagazzinoTestate property so it is known in the class.
        /// </summary>
        public static readonly PropertyData PartiteMagazzinoTestateProperty = RegisterProperty("PartiteMagazzinoTestate", typeof(PartiteMagazzinoTestate), null);

        /// <summary>
        /// Gets or sets the <see cref="OrdiniTestate"/> property value.
        /// </summary>
        public OrdiniTestate OrdiniTestate
        {
            // Null until set. Changes made inside the OrdiniTestate object do not raise change
            // notification on this model.
            get { return GetValue<OrdiniTestate>(OrdiniTestateProperty); }
            set { SetValue(OrdiniTestateProperty, value); }
        }

        /// <summary>
        /// Register the OrdiniTestate property so it is known in the class.
        /// </summary>
        public static readonly PropertyData OrdiniTestateProperty = RegisterProperty("OrdiniTestate", typeof(OrdiniTestate), null);

        #endregion

        #region Methods

        /// <summary>
        /// Validates the fields.
        /// </summary>
        /// <param name="validationResults">The validation results.</param>
        protected override void ValidateFields(List<IFieldValidationResult> validationResults)
        {
        }

        /// <summary>
        /// Validates business rules.
        /// </summary>
        /// <param name="validationResults">The validation results.</param>
        protected override void ValidateBusinessRules(List<IBusinessRuleValidationResult> validationResults)
        {
        }
        #endregion
    }
}
