/*
 * Tests stock batches for company "01": batch headers, their detail rows with the stock they hold,
 * serial numbers, lots, stock per lot and pauses. Each test uses its own article code (SBA1–SBA5)
 * and document number (8101–8106). Header and Lotto build the rows through the service, which
 * writes back the generated ids that later calls depend on. Rows the service does not write, such
 * as articles, note lines, trace rows and stock per lot, are added with raw SQL. Two tests use an
 * unreachable server and drain the recorded message boxes so that later checks start clean.
 */
using System;
using System.Data.SqlClient;
using System.Linq;
using Elvelix.DataModel.DataBaseModel;
using Elvelix.DataServices;
using Xunit;

namespace Elvelix.Tests
{
    /// <summary>Stock batches (headers and details), serial numbers, lots, stock per lot, pauses.</summary>
    [Collection("sql")]
    public class StockBatchesTests
    {
        readonly SqlStandIn sql;
        readonly SqlServerService service;
        public StockBatchesTests(SqlStandIn sql) { this.sql = sql; service = new SqlServerService("01", sql.ConnectionString); }

        /// <summary>
        /// The document number also serves as IDMappa. QuantitaPezzi 7.5 matches 3 cartons × 2.5
        /// pieces.
        /// </summary>
        PartiteMagazzinoTestate Header(string articolo, int documento, string tabella = "OrdiniTestate", int idLotto = 0, string matricola = null)
        {
            var h = new PartiteMagazzinoTestate { CodiceInternoArticolo = articolo, Data = new DateTime(2026, 5, 4), ColliXPallet = 4, PezziXCollo = 2.5, QuantitaColli = 3, QuantitaPezzi = 7.5, Matricola = matricola, RiferimentoMappa = "SB-R1", Tipo = "P", IDDocumentoOrigine = documento, TabellaOrigine = tabella, IDLotto = idLotto, IDMappa = documento };
            service.InsertPartiteMagazzinoTestate(h);
            return h;
        }

        [Fact]
        public void BatchHeaderIsInsertedReadUpdatedAndRemoved()
        {
            sql.Exec("INSERT INTO ARTANAG (codiceint, codice, descrizione) VALUES (@p0, @p1, @p2)", "SBA1", "SB-ART1", "Articolo partite");
            var h = Header("SBA1", 8101, matricola: "SBT000000001");
            // The header is found alike by id, by serial number, and by origin document together
            // with its table.
            foreach (var r in new[] { service.GetPartiteMagazzinoTestate(h.IDPartiteMagazzinoTestate), service.GetPartiteMagazzinoTestate("SBT000000001"), service.GetPartiteMagazzinoTestateWithArticolo(8101, "OrdiniTestate").Single() })
                Assert.Equal((h.IDPartiteMagazzinoTestate, "SBA1", new DateTime(2026, 5, 4), 4.0, 2.5, 7.5, "SB-R1", 8101, "OrdiniTestate"),
                    (r.IDPartiteMagazzinoTestate, r.CodiceInternoArticolo, r.Data.Value, r.ColliXPallet, r.PezziXCollo, r.QuantitaPezzi, r.RiferimentoMappa, r.IDDocumentoOrigine, r.TabellaOrigine));
            Assert.Contains(service.GetPartiteMagazzinoTestate(), x => x.IDPartiteMagazzinoTestate == h.IDPartiteMagazzinoTestate);
            // The joined read adds the article's code and description from ARTANAG.
            var withArticolo = service.GetPartiteMagazzinoTestateWithArticolo().Single(x => x.IDPartiteMagazzinoTestate == h.IDPartiteMagazzinoTestate);
            Assert.Equal(("SB-ART1", "Articolo partite"), (withArticolo.CodiceArticolo, withArticolo.DescrizioneArticolo));
            Assert.Equal("SB-ART1", service.GetPartiteMagazzinoTestateByDocumentoDiOrigine(8101, "OrdiniTestate").CodiceArticolo);

            h.QuantitaPezzi = 10; h.StatoRecord = "1";
            service.UpdatePartiteMagazzinoTestate(h);
            Assert.Equal(10, service.GetPartiteMagazzinoTestate(h.IDPartiteMagazzinoTestate).QuantitaPezzi);
            // After removal the header is gone both by id and by origin document.
            service.RemovePartiteMagazzinoTestate(h);
            Assert.Null(service.GetPartiteMagazzinoTestate(h.IDPartiteMagazzinoTestate));
            Assert.Null(service.GetPartiteMagazzinoTestateByDocumentoDiOrigine(8101, "OrdiniTestate"));
        }

        [Fact]
        public void DetailsCarryTheStockOfABatch()
        {
            var h = Header("SBA2", 8102);
            // The CAR detail holds 3.5 and the SCA detail 1.25, both on map 8102 of the same
            // header.
            var car = new PartiteMagazzinoDettaglio { IDPartiteMagazzinoTestata = h.IDPartiteMagazzinoTestate, IDMappaFine = 8102, CodiceInternoArticolo = "SBA2", CausalePartiteDettaglio = "CAR", QuantitaPezzi = 4, Giacenza = 3.5, DataInizio = new DateTime(2026, 5, 4, 8, 30, 0), NomeOperatore = "Anna", Sospensioni = true };
            var sca = new PartiteMagazzinoDettaglio { IDPartiteMagazzinoTestata = h.IDPartiteMagazzinoTestate, IDMappaFine = 8102, CodiceInternoArticolo = "SBA2", CausalePartiteDettaglio = "SCA", Giacenza = 1.25 };
            service.InsertPartiteMagazzinoDettaglio(car);
            service.InsertPartiteMagazzinoDettaglio(sca);
            // The ids are sorted before the comparison so that the check does not depend on the
            // order the rows are returned in.
            Assert.Equal(new[] { car.IDPartiteMagazzinoDettaglio, sca.IDPartiteMagazzinoDettaglio }, service.GetPartiteMagazzinoDettaglio(h.IDPartiteMagazzinoTestate).Select(x => x.IDPartiteMagazzinoDettaglio).OrderBy(x => x));
            var read = service.GetPartiteMagazzinoDettaglioByIDPartiteMagazzinoDettaglio(car.IDPartiteMagazzinoDettaglio);
            Assert.Equal((h.IDPartiteMagazzinoTestate, "CAR", 4.0, 3.5, new DateTime(2026, 5, 4, 8, 30, 0), "Anna", true),
                (read.IDPartiteMagazzinoTestata, read.CausalePartiteDettaglio, read.QuantitaPezzi, read.Giacenza, read.DataInizio.Value, read.NomeOperatore, read.Sospensioni));
            // The stock of the article is the sum over its details: 3.5 + 1.25 = 4.75.
            Assert.Equal(4.75, service.GetGiacenzaTotaleArticoloInMagazzino("SBA2"));
            Assert.Equal(h.IDPartiteMagazzinoTestate, service.IDPartiteMagazzinoTestateByIDMappaWithGiacenza(8102).IDPartiteMagazzinoTestate);

            car.Giacenza = 0; car.Sospensioni = false;
            service.UpdatePartiteMagazzinoDettaglio(car);
            Assert.False(service.GetPartiteMagazzinoDettaglioByIDPartiteMagazzinoDettaglio(car.IDPartiteMagazzinoDettaglio).Sospensioni);
            // With CAR emptied, the first detail of the header that still has stock is SCA.
            Assert.Equal(sca.IDPartiteMagazzinoDettaglio, service.GetPartiteMagazzinoDettaglioByIDPartiteMagazzinoTestataConGiacenza(h.IDPartiteMagazzinoTestate).IDPartiteMagazzinoDettaglio);
            // The lookup by map gives null even though SCA still holds 1.25, so that detail does
            // not count for it.
            Assert.Null(service.IDPartiteMagazzinoTestateByIDMappaWithGiacenza(8102));
            Assert.Equal(1.25, service.GetGiacenzaTotaleArticoloInMagazzino("SBA2"));
            // An article with no details gives 0, not null.
            Assert.Equal(0, service.GetGiacenzaTotaleArticoloInMagazzino("SB-NONE"));

            service.UpdatePartiteMagazzinoDettaglioMatricola(h.IDPartiteMagazzinoTestate, "SBT000000002");
            // The serial number set for the header reaches the CAR detail only, and SCA reads "".
            Assert.Equal(new[] { ("CAR", "SBT000000002"), ("SCA", "") }, service.GetPartiteMagazzinoDettaglio(h.IDPartiteMagazzinoTestate).Select(x => (x.CausalePartiteDettaglio, x.Matricola)).OrderBy(x => x));
        }

        [Fact]
        public void SerialNumbersFollowTheHighestRecorded()
        {
            service.UpdateMatricola("ZZZZ00000041");
            // The next serial number is the highest recorded number plus one: 41 gives 42.
            Assert.Equal(42, service.GetNextMatricola());
            Header("SBA5", 8105, matricola: "ZZZZ00000050");
            // A header with serial number 50 makes 50 the last used.
            Assert.Equal(50, service.GetUltimaMatricolaUsata());
        }

        Lotto Lotto(string descrizione, string tipo)
        {
            var l = new Lotto { DescrizioneLotto = descrizione, TipoOperazione = tipo, TipoDocumento = "SBTD", CodiceInternoArticolo = "SBA3", Pezzi = 12.5, CodiceInternoOrdine = 8103, DataScadenza = new DateTime(2026, 9, 30), Regione = "Veneto" };
            service.InsertLotto(l);
            return l;
        }

        [Fact]
        public void LotsAreRecordedFoundThroughTheirBatchesAndDeleted()
        {
            sql.Exec("INSERT INTO ARTANAG (codiceint, codice, descrizione) VALUES (@p0, @p1, @p2)", "SBA3", "SB-ART3", "Articolo lotti");
            var carico = Lotto("SB-L1", "C");
            var scarico = Lotto("SB-L2", "S");
            // Two lots for the same order and article get row numbers 1 and 2 and consecutive lot
            // ids.
            Assert.Equal((1.0, 2.0, carico.IDLotto + 1), (carico.NumeroProgressivoRiga, scarico.NumeroProgressivoRiga, scarico.IDLotto));
            var read = service.GetLottoByIdLotto(carico.IDLotto);
            Assert.Equal(("SB-L1", "SBA3", 12.5, 8103.0, 1.0, new DateTime(2026, 9, 30), "Veneto"),
                (read.DescrizioneLotto, read.CodiceInternoArticolo, read.Pezzi, read.CodiceInternoOrdine, read.NumeroProgressivoRiga, read.DataScadenza.Value, read.Regione));
            // A note line tied to the unload lot, whose id comes back from SELECT max(id), lets
            // the lot be found through the note.
            int nota = Convert.ToInt32(sql.Exec("INSERT INTO NOTEMOVIM (codiceintart, codintord, IDLotto) VALUES (@p0, @p1, @p2); SELECT max(id) FROM NOTEMOVIM", "SBA3", 8103, scarico.IDLotto));
            Assert.Equal("SB-L2", service.GetLottoByIdNotaMovimento(nota).DescrizioneLotto);

            var h = Header("SBA3", 8103, "SBDoc", carico.IDLotto);
            service.InsertPartiteMagazzinoDettaglio(new PartiteMagazzinoDettaglio { IDPartiteMagazzinoTestata = h.IDPartiteMagazzinoTestate, IDMappaFine = 8103, CausalePartiteDettaglio = "CAR" });
            // The lot is found through map 8103: the detail points to that map, and its header
            // points to the lot.
            Assert.Equal(new[] { "SB-L1" }, service.GetLottiByIdMappaMagazzino(8103).Select(x => x.DescrizioneLotto));
            // Both lookups, by document and table or by header id, join the header, the article
            // and the lot.
            foreach (var al in new[] { service.GetPartiteMagazzinoTestateArticoloLotto(8103, "SBDoc").Single(), service.GetPartiteMagazzinoTestateArticoloLotto((int)h.IDPartiteMagazzinoTestate) })
                Assert.Equal((h.IDPartiteMagazzinoTestate, "SB-ART3", carico.IDLotto, "SB-L1", 8103.0, 7.5),
                    (al.PartiteMagazzinoTestate.IDPartiteMagazzinoTestate, al.Articolo.Codice, al.Lotto.IDLotto, al.Lotto.DescrizioneLotto, al.Lotto.CodiceInternoOrdine, al.PartiteMagazzinoTestate.QuantitaPezzi));
            // Both lots' tracciabilita rows (pgr holds the lot id) are linked to 8103. That link
            // lets the unload lot reach the header of the load lot, but only under the table
            // "SBDoc".
            sql.Exec("UPDATE tracciabilita SET IdTracesistenza = 8103 WHERE pgr IN (@p0, @p1)", carico.IDLotto, scarico.IDLotto);
            Assert.Equal(h.IDPartiteMagazzinoTestate, service.PartiteMagazzinoTestateByIDLotto(scarico.IDLotto, "SBDoc").IDPartiteMagazzinoTestate);
            Assert.Null(service.PartiteMagazzinoTestateByIDLotto(scarico.IDLotto, "OrdiniTestate"));

            service.DeleteLotto(scarico);
            Assert.Null(service.GetLottoByIdLotto(scarico.IDLotto));
            // Deleting the lot also makes the lookup through its note line give null.
            Assert.Null(service.GetLottoByIdNotaMovimento(nota));
        }

        [Fact]
        public void AFailingDetailInsertReachesTheCaller()
        {
            var spento = new SqlServerService("01", "Data Source=127.0.0.1,1;Connect Timeout=2;User ID=sa;Password=sa;Pooling=false");
            Assert.ThrowsAny<SqlException>(() => spento.InsertPartiteMagazzinoDettaglio(new PartiteMagazzinoDettaglio()));
            // Drains any message from the failed insert so that later tests see only their own.
            sql.Messages.Take();
        }

        [Fact]
        public void StockPerLotIsFoundByItsDocumentDayAndUpdated()
        {
            sql.Exec("INSERT INTO tracesistenza (lotto, codiceintart, doc, tipo, forn, qt, dtdoc, Mag, dtscad, idtracciabilitacarico) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9)",
                "SB-L9", "SBA4", "SB-DOC9", "C", "F01", 20.0, new DateTime(2026, 4, 2), "01", new DateTime(2026, 12, 31), 77L);
            // The day matches at 15:00, so the time of day is ignored. The next day (below) gives
            // null.
            var g = service.GetLottoGiacenza("SB-DOC9", "SB-L9", new DateTime(2026, 4, 2, 15, 0, 0), "SBA4");
            // IDLotto comes from idtracciabilitacarico (77).
            Assert.Equal(("C", "F01", 20.0, "01", new DateTime(2026, 12, 31), 77L), (g.Tipo, g.Fornitore, g.Pezzi, g.Magazzino, g.DataScadenza.Value, g.IDLotto));
            Assert.Null(service.GetLottoGiacenza("SB-DOC9", "SB-L9", new DateTime(2026, 4, 3), "SBA4"));

            g.Pezzi = 12.5; g.DataScadenza = null;
            service.UpdateLottoGiacenza(g);
            var read = service.GetLottoGiacenzaByIDLotto(g.IDLottoGiacenza);
            // A cleared expiry reads back as default(DateTime), not as null.
            Assert.Equal((12.5, default(DateTime), "SB-L9"), (read.Pezzi, read.DataScadenza.Value, read.Lotto));
        }

        [Fact]
        public void PausesOfADetailAreRecordedAndClosed()
        {
            var p = new PausePartiteDettaglio { IDPartiteMagazzinoDettaglio = 8106, CausalePausa = "PRANZO", InizioPausa = new DateTime(2026, 5, 4, 12, 0, 0), IDOperatore = 71, NomeOperatore = "Anna" };
            service.InsertPausePartiteDettaglio(p);
            var read = service.GetPausePartiteDettaglio().Single(x => x.IDPausePartiteDettaglio == p.IDPausePartiteDettaglio);
            // FinePausa stays null until the pause is closed.
            Assert.Equal((8106L, "PRANZO", new DateTime(2026, 5, 4, 12, 0, 0), (DateTime?)null, 71, "Anna"),
                (read.IDPartiteMagazzinoDettaglio, read.CausalePausa, read.InizioPausa.Value, read.FinePausa, read.IDOperatore, read.NomeOperatore));

            p.FinePausa = new DateTime(2026, 5, 4, 12, 45, 0);
            service.UpdatePausePartiteDettaglio(p);
            read = service.GetPausePartiteDettaglio().Single(x => x.IDPausePartiteDettaglio == p.IDPausePartiteDettaglio);
            Assert.Equal((8106L, new DateTime(2026, 5, 4, 12, 45, 0)), (read.IDPartiteMagazzinoDettaglio, read.FinePausa.Value));
        }

        [Fact]
        public void AnUnreachableServerIsReportedOrThrownAsEachMethodDoes()
        {
            var offline = new SqlServerService("01", "Data Source=127.0.0.1,1;Initial Catalog=evnorel;User ID=sa;Password=sa;Connect Timeout=2;Pooling=false");
            sql.Messages.Take();
            Assert.Null(offline.GetPartiteMagazzinoTestate());
            Assert.Throws<SqlException>(() => offline.GetNextMatricola());
            // GetNextMatricola throws, yet it also shows a message, so two texts were recorded.
            Assert.Equal(2, sql.Messages.Take().Split('|').Length);
            // The lookup by id throws, while the list form gives null.
            Assert.Throws<SqlException>(() => offline.GetPartiteMagazzinoTestate(1L));
        }
    }
}
