/*
 * Report model pairing the shared header and parameter fields of ReportModelBase with a list of
 * Matricola rows.
 */
using Catel.Data;
using System;
using System.Collections.Generic;

namespace Elvelix.DataModel.CodeModel
{
    /// <summary>
    /// Passes itself as the type argument so the savable base works with MatricolaReportModel as
    /// its concrete type.
    /// </summary>
    [Serializable]
    public class MatricolaReportModel : ReportModelBase<MatricolaReportModel>
    {
        #region Properties
        public List<Matricola> Matricole
        {
            get { return GetValue<List<Matricola>>(MatricoleProperty); }
            set { SetValue(MatricoleProperty, value); }
        }
        public static readonly PropertyData MatricoleProperty = RegisterProperty("Matricole", typeof(List<Matricola>));
        #endregion
        #region Constructors

        public MatricolaReportModel()
        { }
        #endregion
    }
}
