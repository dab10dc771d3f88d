/*
 * Tests the database maintenance calls of SqlServerService against the shared SqlStandIn database:
 * running a script split into batches, checking that a table exists, and the message reported when
 * a stored-procedure alignment fails.
 */
using System.Linq;
using System.Reflection;
using Elvelix.DataServices;
using Xunit;

namespace Elvelix.Tests
{
    [Collection("sql")]
    public class DatabaseMaintenanceTests
    {
        readonly SqlStandIn sql;
        readonly SqlServerService service;
        public DatabaseMaintenanceTests(SqlStandIn sql) { this.sql = sql; service = new SqlServerService("01", sql.ConnectionString); }

        [Fact]
        public void UpdateDatabaseRunsEachGoBatchAndEsisteTabellaFindsTheTable()
        {
            Assert.False(service.EsisteTabella("Aggiornamento"));
            // The script is split on lines holding only GO, in upper or lower case, and each batch
            // runs in turn, so the INSERT finds the table the first batch created.
            service.UpdateDatabase("CREATE TABLE Aggiornamento (id int)\r\nGO\r\nINSERT INTO Aggiornamento (id) VALUES (1)\r\ngo\r\n");
            Assert.True(service.EsisteTabella("Aggiornamento"));
        }

        [Fact]
        public void AFailingStatementIsAnsweredWithTheMessageBox()
        {
            // Takes the pending message so the one read afterwards comes from the failed
            // alignment.
            sql.Messages.Take();
            service.AllineaDts("ProceduraCheNonEsiste");
            // The missing procedure gives no exception: it is reported as a message containing
            // "non allineata".
            Assert.Contains("non allineata", sql.Messages.Take());
        }
    }
}
