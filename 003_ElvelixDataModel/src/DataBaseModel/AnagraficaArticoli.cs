/*
 * Holds one article record as a Catel model. Each field appears twice: once as a static
 * PropertyData registered with Catel, and once as a CLR property that reads and writes through it.
 * Values live in the ModelBase property store instead of backing fields, so change notification
 * and serialization both go through the base class. Text codes, an integer CodiceReparto, and
 * double quantities, weight and cost sit side by side with no link between them. Both validation
 * overrides leave their result lists untouched.
 */
using System;
using System.Collections.Generic;

using Catel.Data;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;

namespace Elvelix.DataModel.DataBaseModel
{
    /// <summary>
    /// AnagraficaArticoli data model.
    /// </summary>
    [Serializable]
    public class AnagraficaArticoli : ModelBase
    {
        #region Constructors
        /// <summary>
        /// Used for normal creation. The base constructor prepares the store that every property
        /// registered below reads from and writes to.
        /// </summary>
        public AnagraficaArticoli() : base () { }

        /// <summary>
        /// Deserialization constructor for the [Serializable] pattern. It hands the
        /// SerializationInfo straight to ModelBase and adds nothing of its own.
        /// </summary>
        protected AnagraficaArticoli(SerializationInfo info, StreamingContext context) : base(info, context) { }
        #endregion

        #region Properties

        #region Codice
        /// <summary>
        /// Codice property.
        /// </summary>
        public static readonly PropertyData CodiceProperty =
            RegisterProperty("Codice", typeof(string), null);

        /// <summary>
        /// The string "Codice" passed to RegisterProperty is the key Catel holds this value under.
        /// Renaming the CLR property without changing that string would put the two out of step.
        /// </summary>
        public string Codice
        {
            get { return GetValue<string>(CodiceProperty); }
            // SetValue stores the value in the base store and raises the change notification.
            // Writing to a private field here instead would bypass both.
            set { SetValue(CodiceProperty, value); }
        }
        #endregion

        #region Descrizione
        /// <summary>
        /// Descrizione property.
        /// </summary>
        public static readonly PropertyData DescrizioneProperty =
            RegisterProperty("Descrizione", typeof(string), null);

        public string Descrizione
        {
            get { return GetValue<string>(DescrizioneProperty); }
            set { SetValue(DescrizioneProperty, value); }
        }
        #endregion

        #region Famiglia
        /// <summary>
        /// Famiglia property.
        /// </summary>
        public static readonly PropertyData FamigliaProperty =
            RegisterProperty("Famiglia", typeof(string), null);

        public string Famiglia
        {
            get { return GetValue<string>(FamigliaProperty); }
            set { SetValue(FamigliaProperty, value); }
        }
        #endregion

        #region CodiceReparto
        /// <summary>
        /// CodiceReparto property.
        /// </summary>
        public static readonly PropertyData CodiceRepartoProperty =
            RegisterProperty("CodiceReparto", typeof(int), null);

        /// <summary>
        /// Unlike the string codes around it, this is an int. It has no null state, so an unset
        /// CodiceReparto cannot be told apart from one set to a real number.
        /// </summary>
        public int CodiceReparto
        {
            get { return GetValue<int>(CodiceRepartoProperty); }
            set { SetValue(CodiceRepartoProperty, value); }
        }
        #endregion

        #region CodiceInterno
        /// <summary>
        /// CodiceInterno property.
        /// </summary>
        public static readonly PropertyData CodiceInternoProperty =
            RegisterProperty("CodiceInterno", typeof(string), null);

        public string CodiceInterno
        {
            get { return GetValue<string>(CodiceInternoProperty); }
            set { SetValue(CodiceInternoProperty, value); }
        }
        #endregion

        #region CodiceAzienda
        /// <summary>
        /// CodiceAzienda property.
        /// </summary>
        public static readonly PropertyData CodiceAziendaProperty =
            RegisterProperty("CodiceAzienda", typeof(string), null);

        public string CodiceAzienda
        {
            get { return GetValue<string>(CodiceAziendaProperty); }
            set { SetValue(CodiceAziendaProperty, value); }
        }
        #endregion

        #region UnitaMisura
        /// <summary>
        /// UnitaMisura property.
        /// </summary>
        public static readonly PropertyData UnitaMisuraProperty =
            RegisterProperty("UnitaMisura", typeof(string), null);

        public string UnitaMisura
        {
            get { return GetValue<string>(UnitaMisuraProperty); }
            set { SetValue(UnitaMisuraProperty, value); }
        }
        #endregion

        #region PezziXCartone
        /// <summary>
        /// PezziXCartone property.
        /// </summary>
        public static readonly PropertyData PezziXCartoneProperty =
            RegisterProperty("PezziXCartone", typeof(double), null);

        /// <summary>
        /// Stored as double, so a fractional value such as 12.5 passes through the setter
        /// unchanged. Nothing in this class rounds it.
        /// </summary>
        public double PezziXCartone
        {
            get { return GetValue<double>(PezziXCartoneProperty); }
            set { SetValue(PezziXCartoneProperty, value); }
        }
        #endregion

        #region PezziXStrato
        /// <summary>
        /// PezziXStrato property.
        /// </summary>
        public static readonly PropertyData PezziXStratoProperty =
            RegisterProperty("PezziXStrato", typeof(double), null);

        /// <summary>
        /// Uses the same double storage as PezziXCartone, but the class keeps no relation between
        /// them. A pair such as 12 and 50 is stored exactly as set, with no check that one divides
        /// the other.
        /// </summary>
        public double PezziXStrato
        {
            get { return GetValue<double>(PezziXStratoProperty); }
            set { SetValue(PezziXStratoProperty, value); }
        }
        #endregion

        #region PezziXPedana
        /// <summary>
        /// PezziXPedana property.
        /// </summary>
        public static readonly PropertyData PezziXPedanaProperty =
            RegisterProperty("PezziXPedana", typeof(double), null);

        public double PezziXPedana
        {
            get { return GetValue<double>(PezziXPedanaProperty); }
            set { SetValue(PezziXPedanaProperty, value); }
        }
        #endregion

        #region CodiceIva
        /// <summary>
        /// CodiceIva property.
        /// </summary>
        public static readonly PropertyData CodiceIvaProperty =
            RegisterProperty("CodiceIva", typeof(string), null);

        /// <summary>
        /// Kept as a string like the other codes, so a value such as "04" keeps its leading zero,
        /// which an int would drop.
        /// </summary>
        public string CodiceIva
        {
            get { return GetValue<string>(CodiceIvaProperty); }
            set { SetValue(CodiceIvaProperty, value); }
        }
        #endregion

        #region Peso
        /// <summary>
        /// Peso property.
        /// </summary>
        public static readonly PropertyData PesoProperty =
            RegisterProperty("Peso", typeof(double), null);

        /// <summary>
        /// As a double, Peso is subject to binary rounding. For example, 0.1 plus 0.2 gives
        /// 0.30000000000000004, not 0.3.
        /// </summary>
        public double Peso
        {
            get { return GetValue<double>(PesoProperty); }
            set { SetValue(PesoProperty, value); }
        }
        #endregion

        #region Costo
        /// <summary>
        /// Costo property.
        /// </summary>
        public static readonly PropertyData CostoProperty =
            RegisterProperty("Costo", typeof(double), null);

        /// <summary>
        /// Also a double rather than decimal, so sums built from Costo carry the same binary
        /// rounding as Peso.
        /// </summary>
        public double Costo
        {
            get { return GetValue<double>(CostoProperty); }
            set { SetValue(CostoProperty, value); }
        }
        #endregion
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
        /// Validates the business rules.
        /// </summary>
        /// <param name="validationResults">The validation results.</param>
        protected override void ValidateBusinessRules(List<IBusinessRuleValidationResult> validationResults)
        {
        }
        #endregion
    }
}
