namespace Elvelix.DataModel.CodeModel
{
    using System;
    using Catel.Data;
    using System.Collections.Generic;
    using Elvelix.DataModel.DataBaseModel;

    /// <summary>
    /// Report source holding a list of MappaMagazzino rows. Unlike the other models here, it
    /// declares no serialization constructor of its own.
    /// </summary>
    [Serializable]
    public class MappaMagazzinoReportModel : ReportModelBase<MappaMagazzinoReportModel>
    {
        #region Constructors
        public MappaMagazzinoReportModel()
        {
        }
        #endregion

        #region Properties
        /// <summary>
        /// Gets or sets the value of the <see cref="MappaMagazzino.MappaMagazzinoProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the MappaMagazzino as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public List<MappaMagazzino> MappaMagazzino
        {
            // Null until a list is assigned. Readers must treat null and an empty list as
            // different states.
            get { return GetValue<List<MappaMagazzino>>(MappaMagazzinoProperty); }
            set { SetValue(MappaMagazzinoProperty, value); }
        }

        /// <summary>
        /// Register the MappaMagazzino property so it is known in the class.
        /// </summary>
        public static readonly PropertyData MappaMagazzinoProperty = RegisterProperty("MappaMagazzino", typeof(List<MappaMagazzino>));
        #endregion
    }
}
