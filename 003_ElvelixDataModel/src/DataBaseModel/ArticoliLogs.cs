using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.ComponentModel.DataAnnotations;
using Catel.Data;

namespace Elvelix.DataModel.DataBaseModel
{
    /// <summary>
    /// Object to store the articolilogs in the database.
    /// </summary>
    [Serializable]
    public class ArticoliLogs : ModelBase
    {
        #region Constructors

        //Empty constructor for Data Services
        public ArticoliLogs()
        {

        }

        /// <summary>
        /// Saved object that can be serialized.
        /// </summary>
        /// <param name="info">SerializationInfo object</param>
        /// <param name="context">StreamingContext object</param>
        protected ArticoliLogs(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {

        }

        #endregion
        #region Tabella property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData TabellaProperty = RegisterProperty("Tabella",typeof(string), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the Tabella
        /// </summary>
        public string Tabella
        {
            // Tabella is a plain string. This class does not restrict it to any fixed set of
            // values.
            get { return GetValue<string>(TabellaProperty); }
            set { SetValue(TabellaProperty, value); }
        }

        #endregion

        #region Descrizione property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData DescrizioneProperty = RegisterProperty("Descrizione",typeof(string), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the Descrizione
        /// </summary>
        public string Descrizione
        {
            // Descrizione reads as null until assigned, because the registered default is null.
            get { return GetValue<string>(DescrizioneProperty); }
            set { SetValue(DescrizioneProperty, value); }
        }

        #endregion

        #region Codice property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData CodiceProperty = RegisterProperty("Codice",typeof(string), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the Codice
        /// </summary>
        public string Codice
        {
            // Codice and OldCodice are stored independently. Nothing here requires them to differ
            // or to both be set.
            get { return GetValue<string>(CodiceProperty); }
            set { SetValue(CodiceProperty, value); }
        }

        #endregion

        #region CodiceInternoArticolo property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData CodiceInternoArticoloProperty = RegisterProperty("CodiceInternoArticolo",typeof(string), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the CodiceInternoArticolo
        /// </summary>
        public string CodiceInternoArticolo
        {
            // Same property name as in the other item records. Renaming it here alone breaks any
            // code that matches records by this name.
            get { return GetValue<string>(CodiceInternoArticoloProperty); }
            set { SetValue(CodiceInternoArticoloProperty, value); }
        }

        #endregion

        #region Operazione property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData OperazioneProperty = RegisterProperty("Operazione",typeof(string), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the Operazione
        /// </summary>
        public string Operazione
        {
            // Operazione is free text. No allowed values are enforced in this class, so readers
            // must tolerate unexpected strings and null.
            get { return GetValue<string>(OperazioneProperty); }
            set { SetValue(OperazioneProperty, value); }
        }

        #endregion

        #region Data property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData DataProperty = RegisterProperty("Data",typeof(DateTime?), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the Data
        /// </summary>
        public DateTime? Data
        {
            // Data is nullable and reads as null until set. Check HasValue before reading Value,
            // because Value on null throws InvalidOperationException.
            get { return GetValue<DateTime?>(DataProperty); }
            set { SetValue(DataProperty, value); }
        }

        #endregion

        #region CodiceBarre property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData CodiceBarreProperty = RegisterProperty("CodiceBarre",typeof(string), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the CodiceBarre
        /// </summary>
        public string CodiceBarre
        {
            get { return GetValue<string>(CodiceBarreProperty); }
            set { SetValue(CodiceBarreProperty, value); }
        }

        #endregion

        #region OldPrezzo property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData OldPrezzoProperty = RegisterProperty("OldPrezzo",typeof(double), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the OldPrezzo
        /// </summary>
        public double OldPrezzo
        {
            // OldPrezzo and NewPrezzo are independent doubles, and this class never relates them.
            // Compare prices with a tolerance rather than ==: as doubles, 0.1 + 0.2 gives
            // 0.30000000000000004.
            get { return GetValue<double>(OldPrezzoProperty); }
            set { SetValue(OldPrezzoProperty, value); }
        }

        #endregion

        #region NewPrezzo property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData NewPrezzoProperty = RegisterProperty("NewPrezzo",typeof(double), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the NewPrezzo
        /// </summary>
        public double NewPrezzo
        {
            // The type argument must remain double to match the registration of NewPrezzo.
            get { return GetValue<double>(NewPrezzoProperty); }
            set { SetValue(NewPrezzoProperty, value); }
        }

        #endregion

        #region OldCodice property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData OldCodiceProperty = RegisterProperty("OldCodice",typeof(string), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the OldCodice
        /// </summary>
        public string OldCodice
        {
            // OldCodice has no paired new-code property in this class, and its value is not
            // checked against Codice.
            get { return GetValue<string>(OldCodiceProperty); }
            set { SetValue(OldCodiceProperty, value); }
        }

        #endregion
        #region Validierung

        /// <summary>
        /// Validiert die Felder
        /// </summary>
        protected override void ValidateFields(System.Collections.Generic.List<Catel.Data.IFieldValidationResult> validationResults)
        {
        }

        /// <summary>
        /// Validiert die Regeln
        /// </summary>
        protected override void ValidateBusinessRules(System.Collections.Generic.List<Catel.Data.IBusinessRuleValidationResult> validationResults)
        {
        }

        #endregion
        
    }
}
