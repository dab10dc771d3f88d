// Stands in for SQL Server Management Objects (SMO): Server and ServerConnection over a
// System.Data.SqlClient connection, running a script batch by batch at its GO lines.
using System;
using System.Data;
using System.Data.SqlClient;
using System.Text;
using Microsoft.SqlServer.Management.Common;

namespace Microsoft.SqlServer.Management.Common
{
    public class ServerConnection
    {
        private readonly SqlConnection _connection;

        public ServerConnection(SqlConnection sqlConnection)
        {
            _connection = sqlConnection;
        }

        /// <summary>Runs each batch of the script (the text between lines holding only GO) on the connection, opened if closed; returns the rows touched.</summary>
        public int ExecuteNonQuery(string sqlCommand)
        {
            if (_connection.State != ConnectionState.Open)
                _connection.Open();

            int rows = 0;
            var batch = new StringBuilder();
            foreach (string line in (sqlCommand + "\nGO").Split('\n'))
            {
                if (!line.Trim().Equals("GO", StringComparison.OrdinalIgnoreCase))
                {
                    batch.Append(line).Append('\n');
                    continue;
                }
                if (batch.ToString().Trim().Length > 0)
                    using (var cmd = new SqlCommand(batch.ToString(), _connection))
                        rows += Math.Max(0, cmd.ExecuteNonQuery());
                batch.Clear();
            }
            return rows;
        }
    }
}

namespace Microsoft.SqlServer.Management.Smo
{
    public class Server
    {
        public Server(ServerConnection serverConnection)
        {
            ConnectionContext = serverConnection;
        }

        public ServerConnection ConnectionContext { get; private set; }
    }
}
