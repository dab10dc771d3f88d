/*
 * Holds the link between a report, its layout file name, default strings and a destination path as
 * a Catel model. Only the properties backed by a registered PropertyData go through Catel's
 * property bag, so only they raise change notifications and mark the model as changed. The plain
 * auto-properties are ordinary fields as far as Catel is concerned. Setting NOME_RTP also rewrites
 * FILE_RTP.
 */
using System;
using Catel.Data;

namespace Elvelix.DataModel
{
	/// <summary>
	/// Classe LegamiReport
	/// </summary>
	public class LegamiReport : ModelBase
	{
		#region Proprietà

		/// <summary>
		/// Plain auto-property: assigning it raises no PropertyChanged and does not mark the model
		/// as changed.
		/// </summary>
		public int ID_REPORT { get; set; }


		public static readonly PropertyData NOME_REPORTProperty = RegisterProperty("NOME_REPORT", typeof(string));

		public string NOME_REPORT
		{
			get { return GetValue<string>(NOME_REPORTProperty); }
			set { SetValue(NOME_REPORTProperty, value); }
		}

		public static readonly PropertyData NOME_RTPProperty = RegisterProperty("NOME_RTP", typeof(string));

		public string NOME_RTP
		{
			get { return GetValue<string>(NOME_RTPProperty); }
		    set
		    {
		        // FILE_RTP is derived before NOME_RTP is stored, so the two change together:
		        // "Vendite" gives "Vendite.trdx", and null gives null. A later direct write to
		        // FILE_RTP stands only until NOME_RTP is set again.
		        FILE_RTP = value != null ? value + ".trdx" : null;
		        SetValue(NOME_RTPProperty, value);
		        
		    }
		}

		public static readonly PropertyData FILE_RTPProperty = RegisterProperty("FILE_RTP", typeof(string));

		public string FILE_RTP
		{
			get { return GetValue<string>(FILE_RTPProperty); }
			set { SetValue(FILE_RTPProperty, value); }
		}

		public static readonly PropertyData PRINT_DEFAULTProperty = RegisterProperty("PRINT_DEFAULT", typeof(string));

		public string PRINT_DEFAULT
		{
			get { return GetValue<string>(PRINT_DEFAULTProperty); }
			set { SetValue(PRINT_DEFAULTProperty, value); }
		}

		public static readonly PropertyData DEFAULT_1Property = RegisterProperty("DEFAULT_1", typeof(string));

		public string DEFAULT_1
		{
			get { return GetValue<string>(DEFAULT_1Property); }
			set { SetValue(DEFAULT_1Property, value); }
		}

		public static readonly PropertyData DEFAULT_2Property = RegisterProperty("DEFAULT_2", typeof(string));

		public string DEFAULT_2
		{
			get { return GetValue<string>(DEFAULT_2Property); }
			set { SetValue(DEFAULT_2Property, value); }
		}

        /// <summary>
        /// DEFAULT_3, DEFAULT_4 and the following fields up to WORKSTATION are plain
        /// auto-properties, unlike DEFAULT_1 and DEFAULT_2, so they bypass Catel notification.
        /// </summary>
        public string DEFAULT_3 { get; set; }

	    public string DEFAULT_4 { get; set; }

        public string STATO_VALIDITA { get; set; }

        /// <summary>
        /// DateTime is a value type, so an unset DATA_MODIFICA holds DateTime.MinValue rather than
        /// null.
        /// </summary>
        public DateTime DATA_MODIFICA { get; set; }

        public string WORKSTATION { get; set; }

        public static readonly PropertyData DestinationPathProperty = RegisterProperty("DestinationPath", typeof (string));

	    public string DestinationPath
	    {
	        get { return GetValue<string>(DestinationPathProperty); }
	        set { SetValue(DestinationPathProperty, value); }
	    }
        #endregion

        #region Constructors and destructors

        public LegamiReport()
        {
        }

        #endregion
    }
}
