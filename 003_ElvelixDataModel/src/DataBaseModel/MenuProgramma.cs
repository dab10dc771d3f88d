/*
 * Defines a Catel model with seventeen registered values: eleven strings, three ints, a double
 * Livello, a bool Finale and a WPF ImageSource. As in the other models, each property reads and
 * writes through GetValue and SetValue on a static PropertyData registered at type initialisation,
 * so ModelBase holds the values and can notify on change. The System.Windows.Media import, needed
 * for the ImageSource property, ties this model to the WPF assemblies. Both validation overrides
 * add no results.
 */
namespace Elvelix.DataModel.DataBaseModel
{
    using Catel.Data;
    using System;
    using System.Collections.Generic;
    using System.Runtime.Serialization;
    using System.Windows.Media;

    [Serializable]
    public class MenuProgramma : ModelBase
    {
        /// <summary>
        /// Parameterless constructor for ordinary creation; values are set afterwards through the
        /// property setters.
        /// </summary>
        public MenuProgramma()
        {

        }

        /// <summary>
        /// Serialization constructor; ModelBase restores the registered values from the
        /// SerializationInfo, so no per-property code is needed here.
        /// </summary>
        protected MenuProgramma(SerializationInfo info, StreamingContext context) : base(info, context)
        {

        }

        public int IDMenu
        {
            get { return GetValue<int>(IDMenuProperty); }
            set { SetValue(IDMenuProperty, value); }
        }

        /// <summary>
        /// Like every registration in this class, the name string must equal the property name,
        /// because Catel finds the value and raises its change notification by that string.
        /// </summary>
        public static readonly PropertyData IDMenuProperty = RegisterProperty("IDMenu", typeof(int), null);

        /// <summary>
        /// IDMenuPadre is a plain int like IDMenu; this class stores it without checking it against
        /// any other entry.
        /// </summary>
        public int IDMenuPadre
        {
            get { return GetValue<int>(IDMenuPadreProperty); }
            set { SetValue(IDMenuPadreProperty, value); }
        }

        public static readonly PropertyData IDMenuPadreProperty = RegisterProperty("IDMenuPadre", typeof(int), null);

        public string Menu
        {
            get { return GetValue<string>(MenuProperty); }
            set { SetValue(MenuProperty, value); }
        }

        public static readonly PropertyData MenuProperty = RegisterProperty("Menu", typeof(string), null);

        public string Descrizione
        {
            get { return GetValue<string>(DescrizioneProperty); }
            set { SetValue(DescrizioneProperty, value); }
        }

        public static readonly PropertyData DescrizioneProperty = RegisterProperty("Descrizione", typeof(string), null);

        public string DescrizioneRidotta
        {
            get { return GetValue<string>(DescrizioneRidottaProperty); }
            set { SetValue(DescrizioneRidottaProperty, value); }
        }

        public static readonly PropertyData DescrizioneRidottaProperty = RegisterProperty("DescrizioneRidotta", typeof(string), null);

        public string Chiave
        {
            get { return GetValue<string>(ChiaveProperty); }
            set { SetValue(ChiaveProperty, value); }
        }

        public static readonly PropertyData ChiaveProperty = RegisterProperty("Chiave", typeof(string), null);

        public string ChiaveIcona
        {
            get { return GetValue<string>(ChiaveIconaProperty); }
            set { SetValue(ChiaveIconaProperty, value); }
        }

        public static readonly PropertyData ChiaveIconaProperty = RegisterProperty("ChiaveIcona", typeof(string), null);

        public string ProgrammaEsterno
        {
            get { return GetValue<string>(ProgrammaEsternoProperty); }
            set { SetValue(ProgrammaEsternoProperty, value); }
        }

        public static readonly PropertyData ProgrammaEsternoProperty = RegisterProperty("ProgrammaEsterno", typeof(string), null);

        /// <summary>
        /// Stored as a double, unlike the int Ordine further down; the class imposes no range on
        /// either value.
        /// </summary>
        public double Livello
        {
            get { return GetValue<double>(LivelloProperty); }
            set { SetValue(LivelloProperty, value); }
        }

        public static readonly PropertyData LivelloProperty = RegisterProperty("Livello", typeof(double), null);

        /// <summary>
        /// IDGruppo and IDUtente are strings, unlike the int IDMenu, so any matching on them is a
        /// text comparison.
        /// </summary>
        public string IDGruppo
        {
            get { return GetValue<string>(IDGruppoProperty); }
            set { SetValue(IDGruppoProperty, value); }
        }

        public static readonly PropertyData IDGruppoProperty = RegisterProperty("IDGruppo", typeof(string), null);

        public string IDUtente
        {
            get { return GetValue<string>(IDUtenteProperty); }
            set { SetValue(IDUtenteProperty, value); }
        }

        public static readonly PropertyData IDUtenteProperty = RegisterProperty("IDUtente", typeof(string), null);

        public int Ordine
        {
            get { return GetValue<int>(OrdineProperty); }
            set { SetValue(OrdineProperty, value); }
        }

        public static readonly PropertyData OrdineProperty = RegisterProperty("Ordine", typeof(int), null);

        public string Acceleratore
        {
            get { return GetValue<string>(AcceleratoreProperty); }
            set { SetValue(AcceleratoreProperty, value); }
        }

        public static readonly PropertyData AcceleratoreProperty = RegisterProperty("Acceleratore", typeof(string), null);

        /// <summary>
        /// A non-nullable bool, so Finale always holds either true or false and never an unset
        /// state.
        /// </summary>
        public bool Finale
        {
            get { return GetValue<bool>(FinaleProperty); }
            set { SetValue(FinaleProperty, value); }
        }

        public static readonly PropertyData FinaleProperty = RegisterProperty("Finale", typeof(bool), null);

        public string Modulo
        {
            get { return GetValue<string>(ModuloProperty); }
            set { SetValue(ModuloProperty, value); }
        }

        public static readonly PropertyData ModuloProperty = RegisterProperty("Modulo", typeof(string), null);

        public string Controllo
        {
            get { return GetValue<string>(ControlloProperty); }
            set { SetValue(ControlloProperty, value); }
        }

        public static readonly PropertyData ControlloProperty = RegisterProperty("Controllo", typeof(string), null);

        /// <summary>
        /// Holds a WPF ImageSource object rather than a key string like ChiaveIcona; it is the only
        /// value in the model that is neither a primitive nor a string.
        /// </summary>
        public ImageSource Image
        {
            get { return GetValue<ImageSource>(ImageProperty); }
            set { SetValue(ImageProperty, value); }
        }

        /// <summary>
        /// Registered with typeof(ImageSource), so the stored value must be an ImageSource or one
        /// of its subclasses.
        /// </summary>
        public static readonly PropertyData ImageProperty = RegisterProperty("Image", typeof(ImageSource), null);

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
