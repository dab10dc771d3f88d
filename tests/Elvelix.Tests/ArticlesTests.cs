/*
 * Tests article reads and writes of SqlServerService for company "AR" against the shared
 * SqlStandIn database. The constructor seeds the data once. It adds two articles through the
 * service, then supplier, price-list and list-header rows through raw SQL. Each test reads the
 * data back through the service and compares it as a formatted string, so one assertion checks
 * many fields and their order at once. Later tests add their own rows (totals, barcodes, lots,
 * orders, logs) and use the seeded articles ARI1 and ARI2 as anchors.
 */
using System;
using System.Linq;
using Elvelix.DataModel.DataBaseModel;
using Elvelix.DataServices;
using Xunit;

namespace Elvelix.Tests
{
    /// <summary>
    /// Sharing the "sql" collection with the other database test classes makes xUnit run them one
    /// after another instead of in parallel, so they can work on the same database.
    /// </summary>
    [Collection("sql")]
    public class ArticlesTests
    {
        readonly SqlStandIn sql;
        readonly SqlServerService service;
        /// <summary>
        /// xUnit builds a new instance for every test, so the flag must be static to seed only once
        /// per process. Seeding again would insert the codes AR-1 and AR-2 a second time.
        /// </summary>
        static bool inseriti;

        public ArticlesTests(SqlStandIn sql)
        {
            this.sql = sql;
            service = new SqlServerService("AR", sql.ConnectionString);
            if (inseriti) return;
            inseriti = true;
            // Only AR-1 gets a family and a department; AR-2 is left with the defaults, which the
            // first test relies on.
            service.InsertAnagraficaArticoli(new AnagraficaArticoli { Codice = "AR-1", Descrizione = "AR Pasta", Famiglia = "F1", CodiceReparto = 3, CodiceInterno = "ARI1", CodiceAzienda = "AR" });
            service.InsertAnagraficaArticoli(new AnagraficaArticoli { Codice = "AR-2", Descrizione = "AR Riso", CodiceInterno = "ARI2", CodiceAzienda = "AR" });
            // ARI1 has three supplier rows, and the last has a far-future date that a read "up to
            // today" must skip. ARI2 has a supplier row with zero pieces per box. The ARTLIST rows
            // for ARI1 are a general price of 10 with discount 5, a price of 9 for customer ARCLI,
            // a dated promotion of 8 with discount 2 that is still running, and a promotion of 7
            // that has expired.
            sql.Exec(@"UPDATE ARTANAG SET unmisura = 'PZ', codiva = '22', coefficienti1 = 6, coefficienti2 = 1.5, TipoArt = 'K' WHERE codiceint = 'ARI1';
                UPDATE ARTANAG SET coefficienti1 = 4 WHERE codiceint = 'ARI2';
                INSERT INTO artforn (codiceintart, codiceforn, codiceartforn, prezzoeuro, pzcar, carstr, carped, dtultagg) VALUES
                    ('ARI1', 'F1', 'FA1', 2.5, 12, 4, 40, '20240101'), ('ARI1', 'F2', 'FA2', 2.75, 10, 5, 30, '20240301'), ('ARI1', 'F3', 'FA3', 3, 99, 9, 90, '29991231'),
                    ('ARI2', 'F1', 'FB1', 1.25, 0, NULL, NULL, '20240101');
                INSERT INTO TABLISTINI (codazienda, codice, descrizione) VALUES ('AR', 'ARL', 'AR Listino');
                INSERT INTO ARTLIST (codiceintart, codlist, codicecliente, prezzoeuro, sconto1, dal, al) VALUES
                    ('ARI1', 'ARL', NULL, 10, 5, NULL, NULL),
                    ('ARI1', 'ARL', 'ARCLI', 9, 0, NULL, NULL),
                    ('ARI1', 'ARL', NULL, 8, 2, '20200101', '29991231'),
                    ('ARI1', 'ARL', NULL, 7, 0, '20200101', '20200131')");
        }

        [Fact]
        public void TheArticleMasterIsInsertedAndReadWithItsCurrentSupplierData()
        {
            // AR-2 has no family, so the null Famiglia prints as nothing and leaves a double
            // space, and its CodiceReparto shows as 0.
            Assert.Equal(new[] { "AR-1 AR Pasta F1 3 ARI1", "AR-2 AR Riso  0 ARI2" },
                service.GetAnagraficaArticoli().OrderBy(a => a.Codice).Select(a => $"{a.Codice} {a.Descrizione} {a.Famiglia} {a.CodiceReparto} {a.CodiceInterno}"));
            // Peso 1.5 comes from coefficienti2. Invariant formatting keeps the decimal point the
            // same under any culture.
            var pasta = service.GetAnagraficaArticoli("AR-1");
            // The latest supplier row up to today gives the packing; the cost comes from the first row.
            Assert.Equal("ARI1 PZ 22 1.5 2.5 10 5 30", FormattableString.Invariant($"{pasta.CodiceInterno} {pasta.UnitaMisura} {pasta.CodiceIva} {pasta.Peso} {pasta.Costo} {pasta.PezziXCartone} {pasta.PezziXStrato} {pasta.PezziXPedana}"));
            Assert.Equal("AR-1", service.GetAnagraficaArticoliByCodiceInterno("ARI1").Codice);
            // Without pieces per box from the supplier, the article's first coefficient stands.
            Assert.Equal(4, service.GetAnagraficaArticoliByCodiceInterno("ARI2").PezziXCartone);
            // This lookup matches the external code, so passing the internal code ARI1 finds
            // nothing and returns null.
            Assert.Null(service.GetAnagraficaArticoli("ARI1"));

            // The supplier returned is F2, the same row that gives the packing, not the first row
            // F1 or the future row F3.
            var fornitore = service.GetArticoloFornitore("ARI1");
            Assert.Equal("F2 FA2 2.75", FormattableString.Invariant($"{fornitore.CodiceFornitore} {fornitore.CodiceArticoloFornitore} {fornitore.Prezzo}"));
            Assert.Equal("K", service.GetTipoArticolo("ARI1"));
            // ARI2 never had TipoArt set and comes back as "N".
            Assert.Equal("N", service.GetTipoArticolo("ARI2"));

            // The two generated articles are checked through a service for company ALBEDEX, which
            // lists exactly these two, with department 2.
            service.InsertMultiAnagraficaArticoli(2);
            Assert.Equal(new[] { "XXX20001 zzzINT20001 2", "XXX20002 zzzINT20002 2" },
                new SqlServerService("ALBEDEX", sql.ConnectionString).GetAnagraficaArticoli().Select(a => $"{a.Codice} {a.CodiceInterno} {a.CodiceReparto}"));
        }

        [Fact]
        public void PriceListsAndPromotionsOfAnArticle()
        {
            var oggi = DateTime.Today;
            // Customer ALTRO has no row of its own, so the general price of 10 is returned, not
            // the promotional 8.
            Assert.Equal(10, service.GetListinoArticolo("ARI1", oggi, "ALTRO").Prezzo);
            // Customer ARCLI gets its own row, priced at 9.
            Assert.Equal(9, service.GetListinoArticolo("ARI1", oggi, "ARCLI").Prezzo);
            // With the extra arguments 0 and "ARL", the running promotion (8, discount 2) is
            // returned instead of the general price.
            var promo = service.GetListinoArticolo("ARI1", oggi, "ALTRO", 0, "ARL");
            Assert.Equal("ARI1 8 2", $"{promo.CodiceArticoloInterno} {promo.Prezzo} {promo.Sconto1}");
            // A lookup by the row id found above gives the same promotional row.
            Assert.Equal(8, service.GetListinoArticolo(promo.IDArticoloListino).Prezzo);
            Assert.Null(service.GetListinoArticolo("ARI1", oggi, "ALTRO", -1, "NOL"));
            // Takes the pending message first, so the one read at the next step can only come from
            // the null-customer call.
            sql.Messages.Take();
            Assert.Null(service.GetListinoArticolo("ARI1", oggi, null));
            // A null customer gives no exception: the call returns null and reports a message
            // naming codiceCliente.
            Assert.Contains("codiceCliente", sql.Messages.Take());

            // For ALTRO the list holds the general row and the running promotion, each with the
            // list description. The ARCLI row and the expired 7 are left out.
            Assert.Equal(new[] { "AR Listino ARL 10 5", "AR Listino ARL 8 2" },
                service.GetListiniArticolo("ARI1", "ALTRO").Select(l => $"{l.Descrizione} {l.Listino} {l.Prezzo} {l.Sconto1}"));
            // For ARCLI the count is 3: the two rows without a customer plus its own row at 9.
            Assert.Equal(3, service.GetListiniArticolo("ARI1", "ARCLI").Count);

            var promozioni = service.GetPromozione("ARI1");
            // Both dated rows come back, the expired one included, each joined to the article's
            // code and description, with the running promotion first.
            Assert.Equal(new[] { "8 20200101 29991231 AR-1 AR Pasta", "7 20200101 20200131 AR-1 AR Pasta" },
                promozioni.Select(p => $"{p.Promozioni.Prezzo} {p.Promozioni.DataDal:yyyyMMdd} {p.Promozioni.DataAl:yyyyMMdd} {p.AnagraficaArticoli.Codice} {p.AnagraficaArticoli.Descrizione}"));
        }

        [Fact]
        public void TotalsCommitmentsAndBarcodes()
        {
            service.InsertArticoliTotali("ARI1", "ARM", "2024");
            service.InsertArticoliTotali("ARI2", "ARM2", "2024");
            // Sets the committed quantity to 3.5 and the committed value to 35 on the ARI1 row for
            // warehouse ARM and year 2024.
            service.UpdateArticoliTotaliImpegni("ARI1", 3.5, 35, "ARM", "2024");
            var totale = service.GetArticoliTotali("ARI1", "ARM", "2024");
            Assert.Equal("ARI1 2024 ARM 3.5 35", FormattableString.Invariant($"{totale.CodiceInternoArticolo} {totale.Anno} {totale.Magazzino} {totale.QuantitaImpegno} {totale.ValoreImpegno}"));
            // The same article and warehouse in another year has no totals row and gives null.
            Assert.Null(service.GetArticoliTotali("ARI1", "ARM", "2023"));
            // Asking for warehouse ARM also returns the ARM2 row, so this list is not limited to
            // an exact warehouse match.
            Assert.Equal(new[] { "ARM", "ARM2" }, service.GetArticoliTotali("ARM", "2024").Where(t => t.CodiceInternoArticolo.StartsWith("ARI")).Select(t => t.Magazzino).OrderBy(m => m));

            sql.Exec("INSERT INTO ARTBARRE (codiceabarre, codiceintart) VALUES ('99990771', 'ARI1'), ('8001234', 'ARI1')");
            Assert.Equal(new[] { "8001234", "99990771" }, service.GetArticoliCodiceBarreByCodiceInternoArticolo("ARI1").Select(b => b.CodiceBarre).OrderBy(b => b));
            // The picking list holds barcode 99990771 for ARI1 but not 8001234, so only part of an
            // article's barcodes reach it.
            Assert.Contains(service.GetArticoliCodiceBarreForPicking(), b => b.CodiceBarre == "99990771" && b.CodiceInternoArticolo == "ARI1");
            Assert.DoesNotContain(service.GetArticoliCodiceBarreForPicking(), b => b.CodiceBarre == "8001234");
        }

        [Fact]
        public void StockDetailsOrdersAndHistoryOfAnArticle()
        {
            // Creates a supplier (FORNITO code "2AR0001", registry row AR0001) and an order from
            // it. Exec returns the last SELECT, which here is the new order id.
            int ordine = Convert.ToInt32(sql.Exec(@"INSERT INTO ANACLIFOR (codana, ragsoc, partitaiva) VALUES ('AR0001', 'AR Fornitore', '0404');
                INSERT INTO FORNITO (codice) VALUES ('2AR0001');
                INSERT INTO ORDINITESTATE (codazienda, data, numero, codclifor, numbollafor, acconto, TotFat) VALUES ('AR', '20240410', 74, '2AR0001', 12, 50, 300);
                SELECT IDENT_CURRENT('ORDINITESTATE')"));
            // The lot header points back to the order through IDDocumentoOrigine and
            // TabellaOrigine 'ORDINI'.
            long testata = Convert.ToInt64(sql.Exec($@"INSERT INTO PartiteMagazzinoTestate (StatoRecord, CodiceInternoArticolo, Tipo, Data, CodiceMappa, QuantitaColli, ColliXPallet, Blister, IDDocumentoOrigine, TabellaOrigine)
                    VALUES ('1', 'ARI1', 'C', '20240411', 'ARMAP', 4, 40, 2, {ordine}, 'ORDINI');
                SELECT IDENT_CURRENT('PartiteMagazzinoTestate')"));
            // Adds two detail rows at location 7401 (ARI1 with stock 24, ARI2 with stock 0) and an
            // order line. The MIN id returned is the first row inserted, the ARI1 one.
            long dettaglio = Convert.ToInt64(sql.Exec($@"INSERT INTO PartiteMagazzinoDettaglio (StatoRecord, IDPartiteMagazzinoTestata, CodiceInternoArticolo, IDMappaFine, Giacenza, QuantitaColli)
                    VALUES ('1', {testata}, 'ARI1', 7401, 24, 4), ('1', {testata}, 'ARI2', 7401, 0, 1);
                INSERT INTO ORDINIMOVIM (data, numero, codiceintart, qtpezzi, qtconsegnata, cartxpedane, codintord) VALUES ('20240410', 74, 'ARI1', 48, 24, 40, {ordine});
                SELECT MIN(IDPartiteMagazzinoDettaglio) FROM PartiteMagazzinoDettaglio WHERE IDPartiteMagazzinoTestata = {testata}"));

            // One call joins the detail to its lot header, the lot's order and the supplier, whose
            // name is reached from the order's code 2AR0001.
            var d = service.GetArticoliMagazzinoDettagli(dettaglio);
            Assert.Equal($"C 20240411 ARMAP 4 40 2 ORDINI {ordine} {testata} 74 12 50 300 AR Fornitore 0404",
                $"{d.PartiteMagazzinoTestate.Tipo} {d.PartiteMagazzinoTestate.Data:yyyyMMdd} {d.PartiteMagazzinoTestate.CodiceMappa} {d.PartiteMagazzinoTestate.QuantitaColli} {d.PartiteMagazzinoTestate.ColliXPallet} {d.PartiteMagazzinoTestate.Blister} {d.PartiteMagazzinoTestate.TabellaOrigine} " +
                $"{d.PartiteMagazzinoTestate.IDDocumentoOrigine} {d.PartiteMagazzinoTestate.IDPartiteMagazzinoTestate} {d.OrdiniTestate.Numero} {d.OrdiniTestate.NumeroBollaFornitore} {d.OrdiniTestate.Acconto} {d.OrdiniTestate.TotaleFattura} " +
                $"{d.AnagraficaFornitori.RagioneSociale} {d.AnagraficaFornitori.PartitaIva}");

            // Only the ARI1 row is listed at location 7401; the ARI2 row with zero stock is not.
            var posto = Assert.Single(service.GetAnagraficaArticoliByPostoMagazzino(7401));
            Assert.Equal($"AR-1 ARI1 24 4 {dettaglio} {testata}", $"{posto.AnagraficaArticoli.Codice} {posto.AnagraficaArticoli.CodiceInterno} {posto.PartiteMagazzinoDettaglio.Giacenza} " +
                $"{posto.PartiteMagazzinoDettaglio.QuantitaColli} {posto.PartiteMagazzinoDettaglio.IDPartiteMagazzinoDettaglio} {posto.PartiteMagazzinoDettaglio.IDPartiteMagazzinoTestata}");

            // NumeroPromozioni is 2 because ARI1 has two dated price-list rows, 8 and 7, counted
            // whether they have expired or not.
            var riga = Assert.Single(service.GetOrdiniMovimentoArticoli(ordine));
            Assert.Equal($"74 ARI1 48 24 40 {ordine} AR-1 AR Pasta 2", $"{riga.OrdiniMovimenti.Numero} {riga.OrdiniMovimenti.CodiceInternoArticolo} {riga.OrdiniMovimenti.QuantitaPezzi} {riga.OrdiniMovimenti.QuantitaConsegnata} " +
                $"{riga.OrdiniMovimenti.CartoniXPedane} {riga.OrdiniMovimenti.CodiceInternoOrdine} {riga.AnagraficaArticoli.Codice} {riga.AnagraficaArticoli.Descrizione} {riga.NumeroPromozioni}");

            var storico = service.GetArticoloMagazzinoStoricoMovimenti(testata);
            // The history of the lot carries both of its detail rows, so the count is 2.
            Assert.Equal($"{ordine} AR Fornitore AR-1 {testata} 2", $"{storico.OrdiniTestate.CodiceOrdine} {storico.AnagraficaFornitori.RagioneSociale} {storico.AnagraficaArticoli.Codice} " +
                $"{storico.PartiteMagazzinoTestate.IDPartiteMagazzinoTestate} {storico.PartiteMagazzinoDettaglio.Count}");
        }

        [Fact]
        public void LogsAreReadUpToTheEndOfTheLastDay()
        {
            // Four log rows: one at 18:00 on the start day, one at 09:00 the next morning, one the
            // day before and one two days after.
            sql.Exec(@"INSERT INTO ArticoliLogs (data, Tabella, Descrizione, Codice, CodiceInternoArticolo, Operazione, OldPrezzo, NewPrezzo, CodiceBarre) VALUES
                ('20230302 18:00', 'ARTLIST', 'AR Prezzo', 'AR-1', 'ARI1', 'U', 10, 11, '800'), ('20230303 09:00', 'ARTANAG', 'AR Nuovo', 'AR-2', 'ARI2', 'I', NULL, NULL, NULL),
                ('20230301', 'ARTANAG', 'AR Vecchio', 'AR-3', 'ARI3', 'D', NULL, NULL, NULL), ('20230304', 'ARTANAG', 'AR Dopo', 'AR-4', 'ARI4', 'D', NULL, NULL, NULL)");
            // The same day given as start and end still includes the 18:00 row, so the end bound
            // covers the whole last day.
            var logs = service.GetArticoliLogs(new DateTime(2023, 3, 2), new DateTime(2023, 3, 2));
            var log = Assert.Single(logs);
            Assert.Equal("ARTLIST AR Prezzo AR-1 ARI1 U 10 11 800 20230302", $"{log.Tabella} {log.Descrizione} {log.Codice} {log.CodiceInternoArticolo} {log.Operazione} {log.OldPrezzo} {log.NewPrezzo} {log.CodiceBarre} {log.Data:yyyyMMdd}");
            // Moving the end one day on adds the 09:00 row, for 2.
            Assert.Equal(2, service.GetArticoliLogs(new DateTime(2023, 3, 2), new DateTime(2023, 3, 3)).Count);
            // A start of DateTime.MinValue gives an empty list, not every row up to the end date.
            Assert.Empty(service.GetArticoliLogs(DateTime.MinValue, new DateTime(2023, 3, 3)));
        }
    }
}
