/*
 * Savable Catel container holding a list of FilesCassa entries, so the whole list can be saved and
 * reloaded as one object through SavableModelBase.
 */
using Catel.Data;
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;


namespace Elvelix.DataModel.CodeModel
{
    [Serializable]
    public class FilesCassaModel : SavableModelBase<FilesCassaModel>
    {
        #region Constructors
        public FilesCassaModel()
        { }
        protected FilesCassaModel(SerializationInfo info, StreamingContext context) : base(info, context)
        { }
        #endregion
        #region Properties
        public List<FilesCassa> Files
        {
            get { return GetValue<List<FilesCassa>>(FilesProperty); }
            set { SetValue(FilesProperty, value); }
        }
        /// <summary>
        /// The list is a plain List, not an observable collection, so adding or removing entries
        /// raises no change notification; only assigning a different list does.
        /// </summary>
        public static readonly PropertyData FilesProperty = RegisterProperty("Files", typeof(List<FilesCassa>));
        #endregion
        #region Methods
        protected override void ValidateFields(System.Collections.Generic.List<IFieldValidationResult> validationResults)
        { }
        protected override void ValidateBusinessRules(System.Collections.Generic.List<IBusinessRuleValidationResult> validationResults)
        { }
        #endregion
    }
}
