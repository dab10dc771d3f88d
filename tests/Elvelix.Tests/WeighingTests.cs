/*
 * Tests the temporary weighing list and the batches on hold through SqlServerService. Weights are
 * inserted per order, operator and article, then totalled, deleted one at a time or reset per
 * operator. Batches on hold are inserted with fixed data, read back by state, moved to "Completo"
 * and "Chiuso", and listed per operator. The last test uses a server that cannot be reached and
 * checks that the reads log the error and return null or 0.
 */
using System;
using System.Linq;
using Elvelix.DataModel.DataBaseModel;
using Elvelix.DataServices;
using Xunit;

namespace Elvelix.Tests
{
    /// <summary>Weighing list (TmpListaPeso) and batches on hold (TmpPartiteSospesi).</summary>
    [Collection("sql")]
    public class WeighingTests
    {
        readonly SqlStandIn sql;
        readonly SqlServerService service;
        public WeighingTests(SqlStandIn sql) { this.sql = sql; service = new SqlServerService("01", sql.ConnectionString); }

        TmpListaPeso Peso(long ordine, int operatore, string articolo, double peso)
        {
            // The EAN is the article code prefixed with "800", and each weight is tied to batch
            // 9101 on hold. The insert fills in IDTmpListaPeso.
            var p = new TmpListaPeso { EanArticolo = "800" + articolo, Peso = peso, CodiceInternoArticolo = articolo, IDOperatore = operatore, CodiceInternoOrdine = ordine, IDTmpPartiteSospesi = 9101 };
            service.InsertTmpListaPeso(p);
            return p;
        }

        [Fact]
        public void WeightsAreListedTotalledDeletedAndReset()
        {
            var first = Peso(9101, 71, "WGA1", 1.25);
            var second = Peso(9101, 71, "WGA1", 2.5);
            Peso(9101, 71, "WGA2", 4);
            Peso(9101, 72, "WGA1", 8);
            Assert.Equal(first.IDTmpListaPeso + 1, second.IDTmpListaPeso);
            var list = service.GetTmpListaPeso(9101);
            Assert.Equal(4, list.Count);
            var read = list.Single(x => x.IDTmpListaPeso == first.IDTmpListaPeso);
            // Peso never sets Data, yet it reads back with today's date, so the insert fills it
            // in.
            Assert.Equal(("800WGA1", 1.25, "WGA1", 71, 9101L, 9101L, DateTime.Today), (read.EanArticolo, read.Peso, read.CodiceInternoArticolo, read.IDOperatore, read.CodiceInternoOrdine, read.IDTmpPartiteSospesi, read.Data.Value.Date));
            // 1.25 + 2.5 = 3.75 for operator 71 and WGA1. WGA2 and operator 72 are not added, and
            // an operator with no rows gives 0.
            Assert.Equal(3.75, service.GetTmpTotalePeso(9101, 71, "WGA1"));
            Assert.Equal(0, service.GetTmpTotalePeso(9101, 73, "WGA1"));

            service.DeleteTmpListaPeso(second.IDTmpListaPeso);
            Assert.Equal(1.25, service.GetTmpTotalePeso(9101, 71, "WGA1"));
            // Clears every row of operator 71 on the order, for both articles, leaving only
            // operator 72's 8.0.
            service.ResetListaPeso(9101, 71);
            Assert.Equal(new[] { 8.0 }, service.GetTmpListaPeso(9101).Select(x => x.Peso));
        }

        TmpPartiteSospesi Sospesa(int operatore, string stato, int sequenza)
        {
            // Every field is fixed except operator, state and sequence, so the records differ only
            // in those.
            var s = new TmpPartiteSospesi { IDDocumento = 9102, TabellaRiferimento = "OrdiniTestate", IDOperatore = operatore, Operatore = "Anna", StatoRecord = "1", IDMappaOrigine = 12, CodiceMappaOrigine = "WG-M12", CausalePartiteMagazzino = "SCA", DataInizio = new DateTime(2026, 5, 4, 9, 0, 0), CodiceInternoArticolo = "WGA3", Pezzi = 6, PzXCollo = 1.5, Colli = 4, CoefficentePeso = 0.25, Stato = stato, IDLotto = 3, Lotto = "WG-L3", SequenzaPrelievo = sequenza, DataScadenza = new DateTime(2026, 9, 30), CodiceEAN = "8001", IDSubOrdine = 2, PezziTotale = 6, IDPartiteMagazzinoTestateOrigine = 44 };
            service.InsertTmpPartiteSospesi(s);
            return s;
        }

        [Fact]
        public void BatchesOnHoldAreListedByStateCompletedAndClosed()
        {
            var aperta = Sospesa(81, "Aperto", 20);
            var completa = Sospesa(81, "Completo", 10);
            Sospesa(82, "Aperto", 5);

            // Without a state argument only the "Aperto" batch of operator 81 comes back. Operator
            // 82's batch on the same document is not included.
            var open = service.GetTmpPartiteSospesi(81, 9102, "OrdiniTestate").Single();
            Assert.Equal((aperta.IDTmpPartiteSospesi, 9102L, "Anna", 12, "WG-M12", new DateTime(2026, 5, 4, 9, 0, 0), 6.0, 1.5, 0.25, 3, "WG-L3", new DateTime(2026, 9, 30), "8001", 2, 44L),
                (open.IDTmpPartiteSospesi, open.IDDocumento, open.Operatore, open.IDMappaOrigine, open.CodiceMappaOrigine, open.DataInizio.Value, open.Pezzi, open.PzXCollo, open.CoefficentePeso, open.IDLotto, open.Lotto, open.DataScadenza.Value, open.CodiceEAN, open.IDSubOrdine, open.IDPartiteMagazzinoTestateOrigine));
            // With "" both states come back. completa comes first although it was inserted later;
            // its SequenzaPrelievo of 10 is lower than 20.
            Assert.Equal(new[] { completa.IDTmpPartiteSospesi, aperta.IDTmpPartiteSospesi }, service.GetTmpPartiteSospesi(81, 9102, "OrdiniTestate", "").Select(x => x.IDTmpPartiteSospesi));
            Assert.Equal(new[] { completa.IDTmpPartiteSospesi }, service.GetTmpPartiteSospesiCompleti(81, 9102, "OrdiniTestate").Select(x => x.IDTmpPartiteSospesi));
            // Two batches on one document and suborder give a single row for the operator.
            Assert.Equal(new[] { (9102L, "OrdiniTestate", "8001", 2) }, service.GetTmpListaSospesiByOperatore(81).Select(x => (x.IDDocumento, x.TabellaRiferimento, x.CodiceEAN, x.IDSubOrdine)));

            // DateTime(1, 1, 1) equals default(DateTime) and reads back as that value, not as
            // null.
            aperta.Stato = "Completo"; aperta.Pezzi = 5.5; aperta.DataScadenza = new DateTime(1, 1, 1);
            service.UpdateTmpPartiteSospesi(aperta);
            var done = service.GetTmpPartiteSospesiCompleti(81, 9102, "OrdiniTestate");
            Assert.Equal(new[] { (completa.IDTmpPartiteSospesi, 6.0), (aperta.IDTmpPartiteSospesi, 5.5) }, done.Select(x => (x.IDTmpPartiteSospesi, x.Pezzi)));
            Assert.Equal(default(DateTime), done[1].DataScadenza.Value);
            Assert.Empty(service.GetTmpPartiteSospesi(81, 9102, "OrdiniTestate"));

            // After both batches are closed, operator 81 has nothing listed, while operator 82's
            // open batch still shows.
            foreach (var s in new[] { aperta, completa }) { s.Stato = "Chiuso"; service.UpdateTmpPartiteSospesi(s); }
            Assert.Empty(service.GetTmpListaSospesiByOperatore(81));
            Assert.Single(service.GetTmpListaSospesiByOperatore(82));
        }

        [Fact]
        public void AFailingReadIsReportedAndGivesNoList()
        {
            var offline = new SqlServerService("01", "Data Source=127.0.0.1,1;Initial Catalog=evnorel;User ID=sa;Password=sa;Connect Timeout=2;Pooling=false");
            sql.Messages.Take();
            Assert.Null(offline.GetTmpListaPeso(9101));
            // The failing total returns 0 instead of throwing. With the failed list read, that
            // makes two messages joined by '|'.
            Assert.Equal(0, offline.GetTmpTotalePeso(9101, 71, "WGA1"));
            Assert.Equal(2, sql.Messages.Take().Split('|').Length);
        }
    }
}
