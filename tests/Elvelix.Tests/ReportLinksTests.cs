/*
 * Tests report links (LegamiReport) and the default printer of each workstation for a report, in
 * company "01". One test runs a link through insert, lookup, default swap, listing and removal.
 * Another shows that printers stay in their own table after their link is removed. A third sets
 * list methods, which show a message and give null when the server is unreachable, against find
 * methods, which throw.
 */
using System.Linq;
using Elvelix.DataModel;
using Elvelix.DataModel.DataBaseModel;
using Elvelix.DataServices;
using Xunit;

namespace Elvelix.Tests
{
    [Collection("sql")]
    public class ReportLinksTests
    {
        readonly SqlStandIn sql;
        readonly SqlServerService service;
        public ReportLinksTests(SqlStandIn sql) { this.sql = sql; service = new SqlServerService("01", sql.ConnectionString); }

        [Fact]
        public void AReportLinkIsInsertedFoundUpdatedListedAndRemoved()
        {
            // PRINT_DEFAULT is left unset and is read back as "".
            var legame = new LegamiReport { NOME_REPORT = "RLT_Fattura", NOME_RTP = "Fattura A4", FILE_RTP = "fattura.rtp", DEFAULT_1 = "1", WORKSTATION = "PC1", DestinationPath = @"C:\out" };
            service.InsertRtpLegamiReport(legame);
            Assert.True(legame.ID_REPORT > 0);
            var altro = new LegamiReport { NOME_REPORT = "RLT_Fattura", NOME_RTP = "Fattura A5", DEFAULT_1 = "0" };
            service.InsertRtpLegamiReport(altro);
            // Consecutive inserts receive consecutive ids, which the insert writes back into
            // ID_REPORT.
            Assert.Equal(altro.ID_REPORT, legame.ID_REPORT + 1);

            var trovato = service.FindLegameReport(legame.ID_REPORT);
            Assert.Equal(new[] { "RLT_Fattura", "Fattura A4", "fattura.rtp", "", "1", "PC1", @"C:\out" },
                new[] { trovato.NOME_REPORT, trovato.NOME_RTP, trovato.FILE_RTP, trovato.PRINT_DEFAULT, trovato.DEFAULT_1, trovato.WORKSTATION, trovato.DestinationPath });
            // The modification time is compared only down to the second.
            Assert.Equal(legame.DATA_MODIFICA.ToString("yyyyMMddHHmmss"), trovato.DATA_MODIFICA.ToString("yyyyMMddHHmmss"));
            // The lookup by name still finds the link written in lower case with a trailing space.
            // Given the swap and removal below, it returns the link whose DEFAULT_1 is "1".
            Assert.Equal(legame.ID_REPORT, service.FindLegameReport("rlt_fattura ").ID_REPORT);
            Assert.Equal(altro.ID_REPORT, service.FindLegameReport("RLT_Fattura", "Fattura A5").ID_REPORT);
            // The links of one report come back in id order.
            Assert.Equal(new[] { legame.ID_REPORT, altro.ID_REPORT }, service.GetLegamiReport("RLT_Fattura").Select(l => l.ID_REPORT));
            Assert.Contains(service.GetLegamiReport(), l => l.ID_REPORT == altro.ID_REPORT && l.NOME_RTP == "Fattura A5");

            legame.DEFAULT_1 = "0";
            altro.DEFAULT_1 = "1";
            service.UpdateRtpLegamiReport(legame);
            service.UpdateRtpLegamiReport(altro);
            // Swapping DEFAULT_1 between the two links moves the lookup by name to the second
            // link.
            Assert.Equal(altro.ID_REPORT, service.FindLegameReport("RLT_Fattura").ID_REPORT);

            service.RemoveRtpLegamiReport(altro);
            Assert.Null(service.FindLegameReport(altro.ID_REPORT));
            // Once the default link is removed, the lookup by name gives null although "Fattura
            // A4" remains, since that link's DEFAULT_1 is now "0".
            Assert.Null(service.FindLegameReport("RLT_Fattura"));
            Assert.Single(service.GetLegamiReport("RLT_Fattura"));
        }

        [Fact]
        public void DefaultPrintersPerWorkstationFollowTheirReportLink()
        {
            var legame = new LegamiReport { NOME_REPORT = "RLT_Bolla", NOME_RTP = "Bolla" };
            service.InsertRtpLegamiReport(legame);
            var pc1 = new WorkStationStampantePredefinita { WorkStation = "RLT-PC1", StampantePredefinita = "Laser", ID_RptLegamiReport = legame.ID_REPORT };
            var pc2 = new WorkStationStampantePredefinita { WorkStation = "RLT-PC2", StampantePredefinita = "Zebra", ID_RptLegamiReport = legame.ID_REPORT };
            service.InsertWorkStationStampantePredefinita(pc1);
            service.InsertWorkStationStampantePredefinita(pc2);
            // The insert writes back the printer ids, and consecutive inserts give consecutive
            // ids.
            Assert.Equal(pc1.ID_WorkStationStampantePredefinita + 1, pc2.ID_WorkStationStampantePredefinita);

            var trovata = service.FindWorkStationStampantePredefinita("RLT-PC2", legame.ID_REPORT);
            Assert.Equal(new object[] { pc2.ID_WorkStationStampantePredefinita, "RLT-PC2", "Zebra", legame.ID_REPORT },
                new object[] { trovata.ID_WorkStationStampantePredefinita, trovata.WorkStation, trovata.StampantePredefinita, trovata.ID_RptLegamiReport });
            pc2.StampantePredefinita = "Inkjet";
            service.UpdateWorkStationStampantePredefinita(pc2);
            var lista = service.GetWorkStationStampantePredefinita(legame.ID_REPORT);
            // The list for a report id gives both workstations in insertion order, with pc2's
            // updated printer.
            Assert.Equal(new[] { "RLT-PC1 Laser", "RLT-PC2 Inkjet" }, lista.Select(s => s.WorkStation + " " + s.StampantePredefinita));

            // The join on the report link: once the link is gone the printer is no longer found, yet still listed.
            service.RemoveRtpLegamiReport(legame);
            Assert.Null(service.FindWorkStationStampantePredefinita("RLT-PC1", legame.ID_REPORT));
            Assert.Equal(2, service.GetWorkStationStampantePredefinita(legame.ID_REPORT).Count);
            // Removal takes the report id and clears every printer row of that report, both in
            // this case.
            service.RemoveWorkStationStampantePredefinita(legame.ID_REPORT);
            Assert.Empty(service.GetWorkStationStampantePredefinita(legame.ID_REPORT));
        }

        [Fact]
        public void ListsLogTheFailureAndReturnNullWhileFindsThrow()
        {
            var spento = new SqlServerService("01", "Data Source=127.0.0.1,1;Initial Catalog=evnorel;User ID=sa;Password=sa;Pooling=false;Connect Timeout=3");
            sql.Messages.Take();
            Assert.Null(spento.GetLegamiReport());
            Assert.Null(spento.GetWorkStationStampantePredefinita(1));
            // Each failing list call shows one message box, so the two texts joined with "|" split
            // into 2 parts.
            Assert.Equal(2, sql.Messages.Take().Split('|').Length);
            // The find method throws instead of showing a message and returning null.
            Assert.ThrowsAny<System.Exception>(() => spento.FindLegameReport(1));
        }
    }
}
