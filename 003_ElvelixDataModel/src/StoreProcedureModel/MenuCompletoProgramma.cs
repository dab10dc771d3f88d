namespace Elvelix.DataModel.StoreProcedureModel
{
    using System;
    using Catel.Data;
    using System.Runtime.Serialization;
    using System.Collections.Generic;
    using Elvelix.DataModel.DataBaseModel;

    /// <summary>
    /// This is one node of a program menu tree. It holds its own MenuProgramma and
    /// FunzioneVeloceProgramma entries, its children in MenuFigli and a link up to MenuPadre.
    /// </summary>
    [Serializable]
    public class MenuCompletoProgramma : ModelBase
    {
        #region Constructors
        /// <summary>
        /// Optional constructor that provides extra support in case of deserialization.
        /// </summary>
        /// <param name="info"> SerializationInfo.</param>
        /// <param name="context"> StreamingContext.</param>
        protected MenuCompletoProgramma(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }

        /// <summary>
        /// Initializes a new object of the <see cref="MenuCompletoProgramma" /> class.
        /// </summary>
        public MenuCompletoProgramma()
        {
        }
        #endregion

        #region Properties      
        /// <summary>
        /// MenuProgramma Bind.
        /// </summary>
        public MenuProgramma MenuProgramma
        {
            get { return GetValue<MenuProgramma>(MenuProgrammaProperty); }
            set { SetValue(MenuProgrammaProperty, value); }
        }

        /// <summary>
        /// Register the MenuProgramma property so it is known in the class.
        /// </summary>
        public static readonly PropertyData MenuProgrammaProperty = RegisterProperty("MenuProgramma", typeof(MenuProgramma));
         
        /// <summary>
        /// FunzioneVeloceProgramma Bind.
        /// </summary>
        public FunzioneVeloceProgramma FunzioneVeloceProgramma
        {
            get { return GetValue<FunzioneVeloceProgramma>(FunzioneVeloceProgrammaProperty); }
            set { SetValue(FunzioneVeloceProgrammaProperty, value); }
        }

        /// <summary>
        /// Register the FunzioneVeloceProgramma property so it is known in the class.
        /// </summary>
        public static readonly PropertyData FunzioneVeloceProgrammaProperty = RegisterProperty("FunzioneVeloceProgramma", typeof(FunzioneVeloceProgramma));
        /// <summary>
        /// MenuFigli.
        /// </summary>
        public List<MenuCompletoProgramma> MenuFigli
        {
            // MenuFigli reads as null until a list is assigned, so a leaf may hold null or an
            // empty list. Treat both as having no children. List<T> raises no notification of its
            // own, so Add or Remove on the list fires no change for MenuFigli. Only assigning a
            // list through the setter does.
            get { return GetValue<List<MenuCompletoProgramma>>(MenuFigliProperty); }
            set { SetValue(MenuFigliProperty, value); }

        }

        /// <summary>
        /// Register the MenuFigli property so it is known in the class.
        /// </summary>
        public static readonly PropertyData MenuFigliProperty = RegisterProperty("MenuFigli", typeof(List<MenuCompletoProgramma>));

        /// <summary>
        /// MenuPadre.
        /// </summary>
        public MenuCompletoProgramma MenuPadre
        {
            // When a child's MenuPadre points back at the node whose MenuFigli contains it, the
            // object graph is cyclic. A recursive walk, copy or comparison must follow only one
            // direction, or it will never end.
            get { return GetValue<MenuCompletoProgramma>(MenuPadreProperty); }
            set { SetValue(MenuPadreProperty, value); }

        }

        /// <summary>
        /// Register the MenuPadre property so it is known in the class.
        /// </summary>
        public static readonly PropertyData MenuPadreProperty = RegisterProperty("MenuPadre", typeof(MenuCompletoProgramma));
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
