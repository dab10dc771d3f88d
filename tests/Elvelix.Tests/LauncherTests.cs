/*
 * Tests the launcher records of SqlServerService for company "LT". One launcher is inserted, read
 * back by document type, updated, stamped with a run time, and removed. Removing only sets
 * StatoRecord to "0" and keeps the row, so the launcher is still listed afterwards.
 */
using System;
using System.Linq;
using Elvelix.DataModel.DataBaseModel;
using Elvelix.DataServices;
using Xunit;

namespace Elvelix.Tests
{
    /// <summary>Launcher: the outside programs run per document type.</summary>
    [Collection("sql")]
    public class LauncherTests
    {
        readonly SqlStandIn sql;
        readonly SqlServerService service;
        public LauncherTests(SqlStandIn sql) { this.sql = sql; service = new SqlServerService("LT", sql.ConnectionString); }

        [Fact]
        public void ALauncherIsSavedListedUpdatedRunAndRemoved()
        {
            sql.Exec("INSERT INTO ANACLIFOR (codana, ragsoc) VALUES ('LT01', 'Fornitore LT')");
            var launcher = new Launcher { IDFornitore = "2LT01", DescrizioneFunzionalita = "Esporta", NomeProgramma = "exp.exe", ParametriProgramma = "-q", PathInput = "in", FileInput = "a.txt", PathOutput = "out", FileOutput = "b.txt", Tipologia = "E", TipoDocumento = "LTD", DataUltimaEsecuzione = new DateTime(2026, 1, 2) };
            service.InsertLauncher(launcher);
            var letto = service.GetLauncher("LTD").Single();
            // On insert the record gets StatoRecord "1", Progressivo "00000" and the service's
            // WorkstationUtente. The supplier name comes from registry row LT01 through the code
            // 2LT01.
            Assert.Equal((launcher.IDLauncher, "1", "00000", "Fornitore LT", service.WorkstationUtente), (letto.IDLauncher, letto.StatoRecord, letto.Progressivo, letto.Fornitore, letto.WorkstationUtente));
            Assert.Equal(("exp.exe", "-q", "in", "a.txt", "out", "b.txt", "E", new DateTime(2026, 1, 2)), (letto.NomeProgramma, letto.ParametriProgramma, letto.PathInput, letto.FileInput, letto.PathOutput, letto.FileOutput, letto.Tipologia, letto.DataUltimaEsecuzione.Value));

            letto.NomeProgramma = "exp2.exe"; letto.IDFornitore = "2LT99";
            // Supplier 2LT99 has no registry row, so after this update Fornitore reads back as
            // null.
            service.UpdateLauncher(letto);
            letto.Progressivo = "00001";
            // Progressivo is changed only after UpdateLauncher, and still reads back as "00001",
            // so this call saves it along with the run time.
            service.UpdateLauncherDataEsecuzione(letto, new DateTime(2026, 2, 3, 10, 30, 0));
            letto = service.GetLauncher("LTD").Single();
            Assert.Equal(("exp2.exe", "1", null, "00001", new DateTime(2026, 2, 3, 10, 30, 0)), (letto.NomeProgramma, letto.StatoRecord, letto.Fornitore, letto.Progressivo, letto.DataUltimaEsecuzione.Value));

            service.RemoveLauncher(letto);
            // Removal only sets StatoRecord to "0"; the launcher is still listed.
            Assert.Equal("0", service.GetLauncher("LTD").Single().StatoRecord);
            Assert.Empty(service.GetLauncher("LTX"));
        }
    }
}
