namespace Elvelix.DataModel.CodeModel
{
    using System;
    using Catel.Data;
    using System.Runtime.Serialization;
    using System.Text;
    using System.Data.Common;

    /// <summary>
    /// Holds licence fields and database settings as one Catel savable model. Setting Host,
    /// DatabaseName, UserName or Password rebuilds ConnectionString. After any of those
    /// assignments, ConnectionString reflects the current four values.
    /// </summary>
    [Serializable]
    public class KeyParameters : SavableModelBase<KeyParameters>
    {
        #region Constructors
        /// <summary>
        /// A new instance has ConnectionString null until one of the four database settings is
        /// assigned.
        /// </summary>
        public KeyParameters()
        {
        }

        /// <summary>
        /// Initializes a new object from serialization.
        /// Constructor scope should be protected for business models and private when using with a data service.
        /// </summary>
        protected KeyParameters(SerializationInfo info, StreamingContext context) : base(info, context)
        {
        }
        #endregion

        #region Properties
        /// <summary>
        /// Gets or sets the value of the <see cref="CodiceProdotto.CodiceProdottoProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the CodiceProdotto as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public String CodiceProdotto
        {
            get { return GetValue<String>(CodiceProdottoProperty); }
            set { SetValue(CodiceProdottoProperty, value); }
        }

        /// <summary>
        /// Register the CodiceProdotto property so it is known in the class.
        /// </summary>
        public static readonly PropertyData CodiceProdottoProperty = RegisterProperty("CodiceProdotto", typeof(String));

        /// <summary>
        /// Gets or sets the value of the <see cref="Classe.ClasseProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the Classe as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public String Classe
        {
            get { return GetValue<String>(ClasseProperty); }
            set { SetValue(ClasseProperty, value); }
        }

        /// <summary>
        /// Register the Classe property so it is known in the class.
        /// </summary>
        public static readonly PropertyData ClasseProperty = RegisterProperty("Classe", typeof(String));

        /// <summary>
        /// Gets or sets the value of the <see cref="Port.PortProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the Port as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public String Port
        {
            get { return GetValue<String>(PortProperty); }
            set { SetValue(PortProperty, value); }
        }

        /// <summary>
        /// Register the Port property so it is known in the class.
        /// </summary>
        public static readonly PropertyData PortProperty = RegisterProperty("Port", typeof(String));

        /// <summary>
        /// Gets or sets the value of the <see cref="Ril.RilProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the Ril as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public String Ril
        {
            get { return GetValue<String>(RilProperty); }
            set { SetValue(RilProperty, value); }
        }

        /// <summary>
        /// Register the Ril property so it is known in the class.
        /// </summary>
        public static readonly PropertyData RilProperty = RegisterProperty("Ril", typeof(String));

        /// <summary>
        /// Gets or sets the value of the <see cref="RagioneSociale.RagioneSocialeProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the RagioneSociale as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public String RagioneSociale
        {
            get { return GetValue<String>(RagioneSocialeProperty); }
            set { SetValue(RagioneSocialeProperty, value); }
        }

        /// <summary>
        /// Register the RagioneSociale property so it is known in the class.
        /// </summary>
        public static readonly PropertyData RagioneSocialeProperty = RegisterProperty("RagioneSociale", typeof(String));

        /// <summary>
        /// Gets or sets the value of the <see cref="PartitaIva.PartitaIvaProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the PartitaIva as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public String PartitaIva
        {
            get { return GetValue<String>(PartitaIvaProperty); }
            set { SetValue(PartitaIvaProperty, value); }
        }

        /// <summary>
        /// Register the PartitaIva property so it is known in the class.
        /// </summary>
        public static readonly PropertyData PartitaIvaProperty = RegisterProperty("PartitaIva", typeof(String));

        /// <summary>
        /// Gets or sets the value of the <see cref="R.RProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the R as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public String R
        {
            get { return GetValue<String>(RProperty); }
            set { SetValue(RProperty, value); }
        }

        /// <summary>
        /// Register the R property so it is known in the class.
        /// </summary>
        public static readonly PropertyData RProperty = RegisterProperty("R", typeof(String));

        /// <summary>
        /// Gets or sets the value of the <see cref="Mat.MatProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the Mat as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public String Mat
        {
            get { return GetValue<String>(MatProperty); }
            set { SetValue(MatProperty, value); }
        }

        /// <summary>
        /// Register the Mat property so it is known in the class.
        /// </summary>
        public static readonly PropertyData MatProperty = RegisterProperty("Mat", typeof(String));

        /// <summary>
        /// Gets or sets the value of the <see cref="Odbc.OdbcProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the Odbc as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public String Odbc
        {
            get { return GetValue<String>(OdbcProperty); }
            set { SetValue(OdbcProperty, value); }
        }

        /// <summary>
        /// Register the Odbc property so it is known in the class.
        /// </summary>
        public static readonly PropertyData OdbcProperty = RegisterProperty("Odbc", typeof(String));

        /// <summary>
        /// Gets or sets the value of the <see cref="Data.DataProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the Data as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public DateTime Data
        {
            // DateTime is a value type, so Data holds its default until assigned and is never
            // null.
            get { return GetValue<DateTime>(DataProperty); }
            set { SetValue(DataProperty, value); }
        }

        /// <summary>
        /// Register the Data property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DataProperty = RegisterProperty("Data", typeof(DateTime));

        /// <summary>
        /// Gets or sets the value of the <see cref="DatabaseName.DatabaseNameProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the DatabaseName as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public String DatabaseName
        {
            get { return GetValue<String>(DatabaseNameProperty); }
            set
            {
                // The value must be stored before the rebuild, because BuildConnectionString reads
                // the properties and does not take the new value as a parameter.
                SetValue(DatabaseNameProperty, value);
                // Rebuilds even when the other parts are still null. During field-by-field setup
                // this gives strings with empty segments, for example "Data Source=;Initial
                // Catalog=db;User ID=;".
                BuildConnectionString();
            }
        }

        /// <summary>
        /// Register the DatabaseName property so it is known in the class.
        /// </summary>
        public static readonly PropertyData DatabaseNameProperty = RegisterProperty("DatabaseName", typeof(String));

        /// <summary>
        /// Gets or sets the value of the <see cref="UserName.UserNameProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the UserName as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public String UserName
        {
            get { return GetValue<String>(UserNameProperty); }
            set
            {
                // Same order as for DatabaseName: store first, then rebuild.
                SetValue(UserNameProperty, value);
                BuildConnectionString();
            }
        }

        /// <summary>
        /// Register the UserName property so it is known in the class.
        /// </summary>
        public static readonly PropertyData UserNameProperty = RegisterProperty("UserName", typeof(String));

        /// <summary>
        /// Gets or sets the value of the <see cref="Password.PasswordProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the Password as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public String Password
        {
            get { return GetValue<String>(PasswordProperty); }
            set
            {
                // Same order as for DatabaseName. A null or empty password drops the Password
                // segment entirely.
                SetValue(PasswordProperty, value);
                BuildConnectionString();
            }
        }

        /// <summary>
        /// Register the Password property so it is known in the class.
        /// </summary>
        public static readonly PropertyData PasswordProperty = RegisterProperty("Password", typeof(String));

        /// <summary>
        /// Gets or sets the value of the <see cref="Host.HostProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the Host as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public String Host
        {
            get { return GetValue<String>(HostProperty); }
            set
            {
                // Same order as for DatabaseName: store first, then rebuild.
                SetValue(HostProperty, value);
                BuildConnectionString();
            }
        }

        /// <summary>
        /// Register the Host property so it is known in the class.
        /// </summary>
        public static readonly PropertyData HostProperty = RegisterProperty("Host", typeof(String));

        /// <summary>
        /// Gets or sets the value of the <see cref="ConnectionString.ConnectionStringProperty"/> property.
        /// </summary>
        ///<remarks>
        ///Declares the ConnectionString as default business property and makes the property public so it can be accessed from the outside.
        ///</remarks>
        public String ConnectionString
        {
            get { return GetValue<String>(ConnectionStringProperty); }
            // A value assigned directly here is replaced the next time Host, DatabaseName,
            // UserName or Password is set.
            set { SetValue(ConnectionStringProperty, value); }
        }

        /// <summary>
        /// Register the ConnectionString property so it is known in the class.
        /// </summary>
        public static readonly PropertyData ConnectionStringProperty = RegisterProperty("ConnectionString", typeof(String));

        /// <summary>
        /// Builds an ADO.NET key=value connection string, with each segment ended by ";". Example:
        /// Host "srv01", DatabaseName "Magazzino", UserName "app" and Password "x" give "Data
        /// Source=srv01;Initial Catalog=Magazzino;User ID=app;Password=x;".
        /// </summary>
        private void BuildConnectionString()
        {
            StringBuilder sb = new StringBuilder();
            // A null Host appends nothing, which leaves "Data Source=;"; the same holds for
            // DatabaseName and UserName.
            DbConnectionStringBuilder.AppendKeyValuePair(sb, "Data Source", Host);
            sb.Append(";");
            DbConnectionStringBuilder.AppendKeyValuePair(sb, "Initial Catalog", DatabaseName);
            sb.Append(";");
            DbConnectionStringBuilder.AppendKeyValuePair(sb, "User ID", UserName);
            sb.Append(";");
            // Without a password the string ends after the "User ID=...;" segment and has no
            // Password key at all.
            if (!string.IsNullOrEmpty(Password))
            {
                DbConnectionStringBuilder.AppendKeyValuePair(sb, "Password", Password);
                sb.Append(";");
            }

            // The ConnectionString setter does not call back into this method, so the rebuild does
            // not recurse.
            ConnectionString = sb.ToString();
        }
        #endregion
    }
}
