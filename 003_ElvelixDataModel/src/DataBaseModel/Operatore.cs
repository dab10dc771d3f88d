/*
 * Holds one Operatore record as a Catel model. Int identifiers and a counter, a last-access
 * DateTime, a double Livello, and several strings are all kept in the ModelBase store through
 * registered PropertyData. The Azienda property is a plain string, not a reference to the Azienda
 * model. Both validation overrides leave their lists empty.
 */
using System;
using System.Collections.Generic;

using Catel.Data;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;

namespace Elvelix.DataModel.DataBaseModel
{
    /// <summary>
    /// Operatore data model.
    /// </summary>
    [Serializable]
    public class Operatore : ModelBase
    {
        #region Constructors
        /// <summary>
        /// Standard constructor. ModelBase sets up the store used by every registered property.
        /// </summary>
        public Operatore() : base () { }

        /// <summary>
        /// Used by deserialization because of [Serializable]. It forwards everything to ModelBase.
        /// </summary>
        protected Operatore(SerializationInfo info, StreamingContext context) : base(info, context) { }
        #endregion

        #region Properties

        #region IDOperatore
        /// <summary>
        /// IDOperatore property.
        /// </summary>
        public static readonly PropertyData IDOperatoreProperty =
            RegisterProperty("IDOperatore", typeof(int), null);

        /// <summary>
        /// The int ID has no null state. A value of 0 and a real ID are both just ints to this
        /// class.
        /// </summary>
        public int IDOperatore
        {
            get { return GetValue<int>(IDOperatoreProperty); }
            set { SetValue(IDOperatoreProperty, value); }
        }
        #endregion

        #region Cognome
        /// <summary>
        /// Cognome property.
        /// </summary>
        public static readonly PropertyData CognomeProperty =
            RegisterProperty("Cognome", typeof(string), null);

        public string Cognome
        {
            get { return GetValue<string>(CognomeProperty); }
            set { SetValue(CognomeProperty, value); }
        }
        #endregion

        #region Utente
        /// <summary>
        /// Utente property.
        /// </summary>
        public static readonly PropertyData UtenteProperty =
            RegisterProperty("Utente", typeof(string), null);

        public string Utente
        {
            get { return GetValue<string>(UtenteProperty); }
            set { SetValue(UtenteProperty, value); }
        }
        #endregion

        #region Password
        /// <summary>
        /// Password property.
        /// </summary>
        public static readonly PropertyData PasswordProperty =
            RegisterProperty("Password", typeof(string), null);

        public string Password
        {
            get { return GetValue<string>(PasswordProperty); }
            set { SetValue(PasswordProperty, value); }
        }
        #endregion

        #region NumeroAccessi
        /// <summary>
        /// NumeroAccessi property.
        /// </summary>
        public static readonly PropertyData NumeroAccessiProperty =
            RegisterProperty("NumeroAccessi", typeof(int), null);

        /// <summary>
        /// An int, so it tops out at 2,147,483,647. Adding one past that wraps to a negative number
        /// in unchecked arithmetic, and the setter stores whatever it is given.
        /// </summary>
        public int NumeroAccessi
        {
            get { return GetValue<int>(NumeroAccessiProperty); }
            set { SetValue(NumeroAccessiProperty, value); }
        }
        #endregion

        #region DataUltimoAccesso
        /// <summary>
        /// DataUltimoAccesso property.
        /// </summary>
        public static readonly PropertyData DataUltimoAccessoProperty =
            RegisterProperty("DataUltimoAccesso", typeof(DateTime), null);

        /// <summary>
        /// A non-nullable DateTime, so it always holds some date. "Never accessed" cannot be stored
        /// as null here.
        /// </summary>
        public DateTime DataUltimoAccesso
        {
            get { return GetValue<DateTime>(DataUltimoAccessoProperty); }
            set { SetValue(DataUltimoAccessoProperty, value); }
        }
        #endregion

        #region IDGruppo
        /// <summary>
        /// IDGruppo property.
        /// </summary>
        public static readonly PropertyData IDGruppoProperty =
            RegisterProperty("IDGruppo", typeof(int), null);

        /// <summary>
        /// Another int key. This class does not look up or confirm the matching record.
        /// </summary>
        public int IDGruppo
        {
            get { return GetValue<int>(IDGruppoProperty); }
            set { SetValue(IDGruppoProperty, value); }
        }
        #endregion

        #region Livello
        /// <summary>
        /// Livello property.
        /// </summary>
        public static readonly PropertyData LivelloProperty =
            RegisterProperty("Livello", typeof(double), null);

        /// <summary>
        /// Livello is a double, so fractional levels like 2.5 are stored as given.
        /// </summary>
        public double Livello
        {
            get { return GetValue<double>(LivelloProperty); }
            set { SetValue(LivelloProperty, value); }
        }
        #endregion

        #region Azienda
        /// <summary>
        /// Azienda property.
        /// </summary>
        public static readonly PropertyData AziendaProperty =
            RegisterProperty("Azienda", typeof(string), null);

        /// <summary>
        /// Holds text only. It has the same name as the Azienda class but no tie to that model.
        /// </summary>
        public string Azienda
        {
            get { return GetValue<string>(AziendaProperty); }
            set { SetValue(AziendaProperty, value); }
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
