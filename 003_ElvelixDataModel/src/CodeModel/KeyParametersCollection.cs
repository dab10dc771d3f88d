namespace Elvelix.DataModel.CodeModel
{
    using System;
    using Catel.Data;
    using System.Runtime.Serialization;
    using System.Collections.Generic;

    /// <summary>
    /// Wraps a list of KeyParameters so that the whole set is saved and loaded as one Catel savable
    /// model.
    /// </summary>
    [Serializable]
    public class KeyParametersCollection : SavableModelBase<KeyParametersCollection>
    {
        #region Constructors
        public KeyParametersCollection()
        {
        }

        /// <summary>
        /// Initializes a new object from serialization.
        /// Constructor scope should be protected for business models and private when using with a data service.
        /// </summary>
        protected KeyParametersCollection(SerializationInfo info, StreamingContext context) : base(info, context)
        {
        }
        #endregion

        #region Properties
        /// <summary>
        /// Gets or sets the value of the <see cref="KeyParametersList.KeyParametersListProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the KeyParametersList as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public List<KeyParameters> KeyParametersList
        {
            // Null until a list is assigned; callers must create the list before adding entries.
            // Adding to or removing from the list in place does not go through SetValue, so it
            // raises no change notification for this property.
            get { return GetValue<List<KeyParameters>>(KeyParametersListProperty); }
            set { SetValue(KeyParametersListProperty, value); }
        }

        /// <summary>
        /// Register the KeyParametersList property so it is known in the class.
        /// </summary>
        public static readonly PropertyData KeyParametersListProperty = RegisterProperty("KeyParametersList", typeof(List<KeyParameters>));
        #endregion
    }
}
