/*
 * Drives one user layout through its life with SqlServerService: insert, read by program, update,
 * read back through ImportFromFile, hide by switching workstation, then delete. Each read is
 * filtered by program name and by the service's current WorkstationUtente, which the insert stamps
 * onto the row.
 */
using System.Linq;
using Elvelix.DataModel.DataBaseModel;
using Elvelix.DataServices;
using Xunit;

namespace Elvelix.Tests
{
    /// <summary>User grid layouts, kept per workstation and program.</summary>
    [Collection("sql")]
    public class LayoutsTests
    {
        readonly SqlServerService service;
        public LayoutsTests(SqlStandIn sql) { service = new SqlServerService("LY", sql.ConnectionString) { WorkstationUtente = "LY-PC / anna" }; }

        [Fact]
        public void AGridLayoutIsSavedReadUpdatedImportedAndRemovedPerWorkstation()
        {
            // The value is over nine thousand characters long, so the round trip shows that the
            // stored Value comes back whole.
            string xml = "<Layout>" + new string('c', 9000) + "</Layout>";
            var layout = new LayoutsUtente { Program = "LYGriglia", Descrizione = "Standard", Value = xml, Predefinito = 1 };
            service.InsertLayoutsUtente(layout);
            var letto = service.GetLayoutsUtente("LYGriglia").Single();
            Assert.Equal((layout.IDLayoutsUtente, "1", "LY-PC / anna", xml, "Standard", (short)1), (letto.IDLayoutsUtente, letto.StatoRecord, letto.WorkstationUtente, letto.Value, letto.Descrizione, letto.Predefinito));
            Assert.Empty(service.GetLayoutsUtente("LYAltra"));

            letto.Value = "<Layout/>"; letto.Predefinito = 0;
            service.UpdateLayoutsUtente(letto);
            var importato = service.ImportFromFile("LYGriglia").Single();
            Assert.Equal(("<Layout/>", (short)0), (importato.Value, importato.Predefinito));

            // Same program, other workstation, and the read returns nothing. The name is restored
            // before the delete, so the last empty read shows that the delete worked, not the
            // workstation filter.
            service.WorkstationUtente = "LY-ALTRO";
            Assert.Empty(service.GetLayoutsUtente("LYGriglia"));
            service.WorkstationUtente = "LY-PC / anna";
            service.DeleteLayoutsUtente(letto);
            Assert.Empty(service.GetLayoutsUtente("LYGriglia"));
        }
    }
}
