/*
 * Flattened result row joining an article record, an order movement and an order header with
 * per-row identifiers, counts and totals. The three nested objects are held as references in
 * Catel's property bag and are null until assigned, so readers must check them before
 * dereferencing. Counts are ints and totals doubles; nothing in the class computes them from the
 * nested objects, so they reflect only what the filling code sets.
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
    public class OrdiniMovimentoArticoli : ModelBase
    {

        #region Properties
        /// <summary>
        /// Each nested property shares its type's name, so inside this class a bare name such as
        /// OrdiniMovimenti resolves to the property or the type by context.
        /// </summary>
        public static readonly PropertyData AnagraficaArticoliProperty = RegisterProperty("AnagraficaArticoli", typeof(AnagraficaArticoli));
        public AnagraficaArticoli AnagraficaArticoli
        {
            get { return GetValue<AnagraficaArticoli>(AnagraficaArticoliProperty); }
            set { SetValue(AnagraficaArticoliProperty, value); }
        }

        public static readonly PropertyData OrdiniMovimentiProperty = RegisterProperty("OrdiniMovimenti", typeof(OrdiniMovimenti));
        public OrdiniMovimenti OrdiniMovimenti
        {
            get { return GetValue<OrdiniMovimenti>(OrdiniMovimentiProperty); }
            set { SetValue(OrdiniMovimentiProperty, value); }
        }

        public static readonly PropertyData OrdiniTestateProperty = RegisterProperty("OrdiniTestate", typeof(OrdiniTestate));
        public OrdiniTestate OrdiniTestate
        {
            get { return GetValue<OrdiniTestate>(OrdiniTestateProperty); }
            set { SetValue(OrdiniTestateProperty, value); }
        }

        /// <summary>
        /// IDMovMag is stored separately from OrdiniMovimenti; the class does not check that the
        /// two agree.
        /// </summary>
        public static readonly PropertyData IDMovMagProperty = RegisterProperty("IDMovMag", typeof(int));
        public int IDMovMag
        {
            get { return GetValue<int>(IDMovMagProperty); }
            set { SetValue(IDMovMagProperty, value); }
        }
        public static readonly PropertyData CodiceArticoloFornitoreProperty = RegisterProperty("CodiceArticoloFornitore", typeof(string));
        public string CodiceArticoloFornitore
        {
            get { return GetValue<string>(CodiceArticoloFornitoreProperty); }
            set { SetValue(CodiceArticoloFornitoreProperty, value); }
        }

        /// <summary>
        /// NumeroPromozioni and NumeroReferenze are plain counters; negative values are not
        /// rejected here.
        /// </summary>
        public static readonly PropertyData NumeroPromozioniProperty = RegisterProperty("NumeroPromozioni", typeof(int));
        public int NumeroPromozioni
        {
            get { return GetValue<int>(NumeroPromozioniProperty); }
            set { SetValue(NumeroPromozioniProperty, value); }
        }
        public static readonly PropertyData NumeroReferenzeProperty = RegisterProperty("NumeroReferenze", typeof(int));
        public int NumeroReferenze
        {
            get { return GetValue<int>(NumeroReferenzeProperty); }
            set { SetValue(NumeroReferenzeProperty, value); }
        }

        /// <summary>
        /// TotaleColli and TotaleQuantita are doubles, so fractional quantities fit and sums can
        /// carry binary rounding, e.g. 0.1 + 0.2 gives 0.30000000000000004.
        /// </summary>
        public static readonly PropertyData TotaleColliProperty = RegisterProperty("TotaleColli", typeof(double));
        public double TotaleColli
        {
            get { return GetValue<double>(TotaleColliProperty); }
            set { SetValue(TotaleColliProperty, value); }
        }
        public static readonly PropertyData TotaleQuantitaProperty = RegisterProperty("TotaleQuantita", typeof(double));
        public double TotaleQuantita
        {
            get { return GetValue<double>(TotaleQuantitaProperty); }
            set { SetValue(TotaleQuantitaProperty, value); }
        }
        #endregion Properties

        #region Constructor & destructor
        public OrdiniMovimentoArticoli()
        {
        }
        protected OrdiniMovimentoArticoli(SerializationInfo info, StreamingContext context) : base(info, context)
        {
        }
        #endregion Constructor & destructor

        #region Override Methods
        /// <summary>
        /// Empty overrides: this model reports no validation errors of its own for any combination
        /// of values.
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
