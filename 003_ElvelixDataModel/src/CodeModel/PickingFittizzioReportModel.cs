/*
 * Report model holding one list of PartitePickingFittizie rows, kept in Catel's property bag so
 * every read and write goes through GetValue and SetValue instead of a backing field.
 */
using System;
using System.Collections.Generic;
using Catel.Data;
using Elvelix.DataModel.StoreProcedureModel;

namespace Elvelix.DataModel.CodeModel
{
    [Serializable]
    public class PickingFittizzioReportModel : ReportModelBase<PickingFittizzioReportModel>
    {

        #region Properties
        /// <summary>
        /// The registered name must match the CLR property name, because Catel uses it in change
        /// notifications and serialization; the list is null until a caller assigns it.
        /// </summary>
        public static readonly PropertyData MappaMagazzinoPartiteFittiziePickingProperty = RegisterProperty("MappaMagazzinoPartiteFittiziePicking", typeof(List<PartitePickingFittizie>));
        public List<PartitePickingFittizie> MappaMagazzinoPartiteFittiziePicking
        {
            get { return GetValue<List<PartitePickingFittizie>>(MappaMagazzinoPartiteFittiziePickingProperty); }
            set { SetValue(MappaMagazzinoPartiteFittiziePickingProperty, value); }
        }

        #endregion Properties

        #region Constructor & destructor
        public PickingFittizzioReportModel()
        {
        }
        #endregion Constructor & destructor

    }
}
