using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.ComponentModel.DataAnnotations;
using Catel.Data;

namespace Elvelix.DataModel.DataBaseModel
{
    /// <summary>
    /// Object to store the articololistino in the database.
    /// </summary>
    [Serializable]
    public class ArticoloListino : ModelBase
    {
        #region Constructors

        //Empty constructor for Data Services
        public ArticoloListino()
        {

        }

        /// <summary>
        /// Saved object that can be serialized.
        /// </summary>
        /// <param name="info">SerializationInfo object</param>
        /// <param name="context">StreamingContext object</param>
        protected ArticoloListino(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {

        }

        #endregion
        #region IDArticoloListino property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData IDArticoloListinoProperty = RegisterProperty("IDArticoloListino",typeof(int), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the IDArticoloListino
        /// </summary>
        public int IDArticoloListino
        {
            // IDArticoloListino is an int. Its type argument must stay int to match the
            // registration, or unboxing throws.
            get { return GetValue<int>(IDArticoloListinoProperty); }
            set { SetValue(IDArticoloListinoProperty, value); }
        }

        #endregion

        #region CodiceArticoloInterno property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData CodiceArticoloInternoProperty = RegisterProperty("CodiceArticoloInterno",typeof(string), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the CodiceArticoloInterno
        /// </summary>
        public string CodiceArticoloInterno
        {
            // Spelled CodiceArticoloInterno here, unlike CodiceInternoArticolo in the other item
            // records. Name-based mapping must use this exact spelling.
            get { return GetValue<string>(CodiceArticoloInternoProperty); }
            set { SetValue(CodiceArticoloInternoProperty, value); }
        }

        #endregion

        #region Prezzo property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData PrezzoProperty = RegisterProperty("Prezzo",typeof(double), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the Prezzo
        /// </summary>
        public double Prezzo
        {
            // Prezzo is stored as a double. This class applies none of the Sconto values to it.
            get { return GetValue<double>(PrezzoProperty); }
            set { SetValue(PrezzoProperty, value); }
        }

        #endregion

        #region Sconto1 property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData Sconto1Property = RegisterProperty("Sconto1",typeof(double), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the Sconto1
        /// </summary>
        public double Sconto1
        {
            // Sconto1 through Sconto5 are five independent doubles with no range check. How they
            // combine with Prezzo is not computed in this class.
            get { return GetValue<double>(Sconto1Property); }
            set { SetValue(Sconto1Property, value); }
        }

        #endregion

        #region Sconto2 property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData Sconto2Property = RegisterProperty("Sconto2",typeof(double), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the Sconto2
        /// </summary>
        public double Sconto2
        {
            // Registered as double, like the other Sconto properties. Keep GetValue<double> in
            // step with the registration.
            get { return GetValue<double>(Sconto2Property); }
            set { SetValue(Sconto2Property, value); }
        }

        #endregion

        #region Sconto3 property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData Sconto3Property = RegisterProperty("Sconto3",typeof(double), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the Sconto3
        /// </summary>
        public double Sconto3
        {
            get { return GetValue<double>(Sconto3Property); }
            set { SetValue(Sconto3Property, value); }
        }

        #endregion

        #region Sconto4 property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData Sconto4Property = RegisterProperty("Sconto4",typeof(double), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the Sconto4
        /// </summary>
        public double Sconto4
        {
            get { return GetValue<double>(Sconto4Property); }
            set { SetValue(Sconto4Property, value); }
        }

        #endregion

        #region Sconto5 property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData Sconto5Property = RegisterProperty("Sconto5",typeof(double), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the Sconto5
        /// </summary>
        public double Sconto5
        {
            get { return GetValue<double>(Sconto5Property); }
            set { SetValue(Sconto5Property, value); }
        }

        #endregion

        #region Listino property

        /// <summary>
        /// Field definition for the property.
        /// </summary>
        public static readonly PropertyData ListinoProperty = RegisterProperty("Listino",typeof(string), null,null, true,true,true);
        /// <summary>
        /// Gets or sets the Listino
        /// </summary>
        public string Listino
        {
            // Listino is a plain string, so no check against existing price lists happens here.
            get { return GetValue<string>(ListinoProperty); }
            set { SetValue(ListinoProperty, value); }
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
