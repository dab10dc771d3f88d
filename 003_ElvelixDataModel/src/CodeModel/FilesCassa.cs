/*
 * Describes one file by a type label, a file name and a path, each a string held in a Catel
 * registered property; FilesCassaModel keeps a list of these.
 */
using Catel.Data;
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace Elvelix.DataModel.CodeModel
{
    [Serializable]
    public class FilesCassa : ModelBase
    {
        #region Constructors
        public FilesCassa()
        { }
        protected FilesCassa(SerializationInfo info, StreamingContext context) : base(info, context)
        { }
        #endregion
        #region Properties
        public string Tipo
        {
            get { return GetValue<string>(TipoProperty); }
            set { SetValue(TipoProperty, value); }
        }
        public static readonly PropertyData TipoProperty = RegisterProperty("Tipo", typeof(string));

        public string File
        {
            get { return GetValue<string>(FileProperty); }
            set { SetValue(FileProperty, value); }
        }
        /// <summary>
        /// File and Path are stored separately and never joined here; inside this class the name
        /// Path refers to the property, so System.IO.Path must be written fully qualified in any
        /// code added to it.
        /// </summary>
        public static readonly PropertyData FileProperty = RegisterProperty("File", typeof(string));

        public string Path
        {
            get { return GetValue<string>(PathProperty); }
            set { SetValue(PathProperty, value); }
        }
        public static readonly PropertyData PathProperty = RegisterProperty("Path", typeof(string));
        #endregion
        #region Methods
        /// <summary>
        /// No validation is added, so an empty path or file name is not flagged.
        /// </summary>
        protected override void ValidateFields(System.Collections.Generic.List<IFieldValidationResult> validationResults)
        { }
        protected override void ValidateBusinessRules(System.Collections.Generic.List<IBusinessRuleValidationResult> validationResults)
        { }
        #endregion
    }
}
