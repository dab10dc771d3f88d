/*
 * Tests the sales statistics of company "ST" for June 2033, with June 2032 as the previous period.
 * The first constructor seeds two articles with supplier costs, a promotion, three customer notes
 * and three warehouse movements. The static flag stops later instances from seeding again, since
 * the database lives for the whole collection. Every expected figure is worked out from that seed:
 * STA1 sells 10 + 5 pieces at 2 with cost 1, and STA2 sells 4 at 1.5 with cost 0.5. The tests call
 * the grouped sales, the customer notes and the hourly sales against it.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;
using Elvelix.DataModel.CodeModel;
using Elvelix.DataModel.StoreProcedureModel;
using NoteTestate = Elvelix.DataModel.DataBaseModel.NoteTestate;
using Elvelix.DataServices;
using Xunit;

namespace Elvelix.Tests
{
    /// <summary>Statistics: sales in each group case, customer notes against the previous period, sales per hour;
    /// company "ST", June 2033 (June 2032 the previous period).</summary>
    [Collection("sql")]
    public class StatisticsTests
    {
        static readonly DateTime Dal = new DateTime(2033, 6, 1), Al = new DateTime(2033, 6, 30);
        /// <summary>
        /// A new instance is made for each test, so the flag must be static for the seed to run
        /// once.
        /// </summary>
        static bool pronto;
        /// <summary>
        /// Holds the code of the first note inserted (3 June 2033), which ties the first movement
        /// to that note.
        /// </summary>
        static int codiceNota;
        readonly SqlStandIn sql;
        readonly SqlServerService service;

        public StatisticsTests(SqlStandIn sql)
        {
            this.sql = sql;
            service = new SqlServerService("ST", sql.ConnectionString);
            if (pronto) return;
            pronto = true;
            sql.Exec("INSERT INTO ANACLIFOR (codana, ragsoc) VALUES ('ST01', 'Rossi ST')");
            sql.Exec("INSERT INTO ANACLIFORDES (codana, progressivo, ragsoc) VALUES ('ST01', 4, 'Filiale ST')");
            sql.Exec("INSERT INTO ARTANAG (codiceint, codice, descrizione, famiglia, codreparto) VALUES ('STA1', 'S-1', 'Pane', 'FORNO', 7)");
            sql.Exec("INSERT INTO ARTANAG (codiceint, codice, descrizione, famiglia, codreparto) VALUES ('STA2', 'S-2', 'Latte', 'FRIGO', 8)");
            sql.Exec("INSERT INTO artforn (codiceintart, codiceforn, codiceartforn, prezzoeuro, dtultagg) VALUES ('STA1', 'STF', 'F-1', 1, '20330101')");
            sql.Exec("INSERT INTO artforn (codiceintart, codiceforn, codiceartforn, prezzoeuro, dtultagg) VALUES ('STA2', 'STG', 'G-2', 0.5, '20330101')");
            // Price list P gives STA1 a promotional price of 2 from 1 to 5 June 2033, which covers
            // only the 3 June movement.
            sql.Exec("INSERT INTO ARTLIST (codiceintart, codlist, prezzoeuro, dal, al) VALUES ('STA1', 'P', 2, '20330601', '20330605')");
            // The notes are 100 on 3 June and −10 on 20 June (the return), plus 80 in June 2032
            // for the previous period. All of them are for destination 4 and agent AGS.
            foreach (var (data, totale, des) in new[] { (new DateTime(2033, 6, 3), 100.0, 4), (new DateTime(2033, 6, 20), -10.0, 4), (new DateTime(2032, 6, 15), 80.0, 4) })
            {
                var nota = new NoteTestate { Data = data, CodiceClienteFornitore = "1ST01", CodiceDestinazione = des, CodiceAgente = "AGS", TotaleFattura = totale };
                service.InsertNoteTestate(nota);
                // Keeps the code of the first note only, since later loop passes leave a non-zero
                // value unchanged.
                codiceNota = codiceNota == 0 ? nota.CodiceOrdine : codiceNota;
            }
            // This is the only movement linked to a note, through codintord. The other two have no
            // order link.
            sql.Exec("INSERT INTO MOVMAG (data, codiceintart, qttotale, prezzonetto, codclifor, magazzino, codazienda, codintord) VALUES ('20330603 09:15', 'STA1', 10, 2, '1ST01', 'SEDE', 'ST', " + codiceNota + ")");
            sql.Exec("INSERT INTO MOVMAG (data, codiceintart, qttotale, prezzonetto, codclifor, magazzino, codazienda) VALUES ('20330610 09:40', 'STA1', 5, 2, '1ST02', 'SEDE', 'ST')");
            sql.Exec("INSERT INTO MOVMAG (data, codiceintart, qttotale, prezzonetto, codclifor, magazzino, codazienda) VALUES ('20330610 17:05', 'STA2', 4, 1.5, '1ST01', 'FILIALE', 'ST')");
        }

        /// <summary>
        /// Only the grouping, the promotion flag, the supplier and the warehouses vary. The period
        /// is fixed at Dal–Al.
        /// </summary>
        System.Collections.Generic.List<StatisticheVendita> Vendite(string groupCase, int promozioni = 1, string fornitore = "", ObservableCollection<Magazzino> magazzini = null) =>
            service.GetStatisticaVendita(Dal, Al, magazzini, fornitore, "", groupCase, promozioni);

        [Fact]
        public void SalesAreGroupedByArticleFamilyAndDepartmentWithCostMarginAndPromotions()
        {
            var articoli = Vendite("Articoli");
            Assert.Equal(new[] { "S-1", "S-2" }, articoli.Select(v => v.CodiceArticolo));
            var s1 = articoli[0];
            // Worked for S-1: Prezzo 30 = 10×2 + 5×2, Quantita 15, Costo 15 = 15×1, Utile 30 − 15
            // = 15, UtilePercentuale 15 / 30 × 100 = 50. The department comes back as the string
            // "7".
            Assert.Equal(("Pane", "7", "FORNO", 30.0, 15.0, 15.0, 15.0, 50.0), (s1.Descrizione, s1.Reparto, s1.Famiglia, s1.Prezzo, s1.Quantita, s1.Costo, s1.Utile, s1.UtilePercentuale));
            // Only the 10 pieces of 3 June fall within the promotion window, and PrezzoPromozione
            // 20 = 10×2.
            Assert.Equal((10.0, 20.0), (s1.QuantitaPromozione, s1.PrezzoPromozione));
            // With promozioni 0 no promotional quantity is computed.
            Assert.Equal(0.0, Vendite("Articoli", 0)[0].QuantitaPromozione);

            // FRIGO holds only STA2, with 4 × 1.5 = 6.
            Assert.Equal(new[] { ("FORNO", 30.0), ("FRIGO", 6.0) }, Vendite("Famiglia").Select(v => (v.Famiglia, v.Prezzo)));
            Assert.Equal(new[] { ("7", 15.0), ("8", 4.0) }, Vendite("Reparto").Select(v => (v.Reparto, v.Quantita)));
        }

        [Fact]
        public void SalesAreGroupedByCustomerSupplierAndDestinationOrListedOneByOne()
        {
            // Grouping by article and customer splits S-1 into 1ST01 (10×2 = 20) and 1ST02 (5×2 =
            // 10).
            Assert.Equal(new[] { ("S-1", "1ST01", 20.0), ("S-1", "1ST02", 10.0), ("S-2", "1ST01", 6.0) }, Vendite("ArticoloCliente").Select(v => (v.CodiceArticolo, v.ClienteFornitore, v.Prezzo)));
            // The cost of S-2 under supplier STG is 4 × 0.5 = 2.
            Assert.Equal(new[] { ("S-1", "STF", 15.0), ("S-2", "STG", 2.0) }, Vendite("ArticoloFornitore").Select(v => (v.CodiceArticolo, v.Fornitore, v.Costo)));
            // Only the movement linked to the note carries that note's destination, "4". The other
            // two give null.
            Assert.Equal(new[] { "4", null, null }, Vendite("ClienteDestinazioni").Select(v => v.ClienteDestinazione));

            // NoGroup gives one row for each movement, ordered by date and time.
            var movimenti = Vendite("NoGroup");
            Assert.Equal(new[] { new DateTime(2033, 6, 3, 9, 15, 0), new DateTime(2033, 6, 10, 9, 40, 0), new DateTime(2033, 6, 10, 17, 5, 0) }, movimenti.Select(v => v.Data));
            // For the STA2 movement: Prezzo 6 = 4×1.5, Costo 2 = 4×0.5, Utile 4. It falls outside
            // the promotion, so its promotional quantity is 0.
            Assert.Equal(("STA2", "FILIALE", "8", 6.0, 2.0, 4.0, 0.0), (movimenti[2].CodiceInternoArticolo, movimenti[2].Magazzino, movimenti[2].Reparto, movimenti[2].Prezzo, movimenti[2].Costo, movimenti[2].Utile, movimenti[2].QuantitaPromozione));
            Assert.Equal(new[] { "7", "7", "8" }, Vendite("Comparata").Select(v => v.Reparto));
        }

        [Fact]
        public void SalesAreFilteredBySelectedWarehousesAndSupplier()
        {
            // Only selected warehouses count. ALTRO is selected but has no movements, and FILIALE
            // is not selected, so only S-1 from SEDE remains.
            var magazzini = new ObservableCollection<Magazzino> { new Magazzino { Descrizione = "SEDE", IsSelected = true }, new Magazzino { Descrizione = "FILIALE" }, new Magazzino { Descrizione = "ALTRO", IsSelected = true } };
            Assert.Equal(new[] { "S-1" }, Vendite("Articoli", magazzini: magazzini).Select(v => v.CodiceArticolo));
            Assert.Equal(new[] { "S-2" }, Vendite("Articoli", fornitore: "STG").Select(v => v.CodiceArticolo));
            // When no warehouse is selected the result is empty, not every warehouse.
            Assert.Empty(Vendite("Articoli", magazzini: new ObservableCollection<Magazzino> { new Magazzino { Descrizione = "SEDE" } }));
        }

        [Fact]
        public void CustomerNotesAreSetAgainstThePreviousPeriodWithReturnsPerCustomerOrBranch()
        {
            var cliente = service.GetStatisticheNoteCliente(Dal, Al, new DateTime(2032, 6, 1), new DateTime(2032, 6, 30), false, "AGS").Single();
            // Worked: Totale 100 and Reso 10 come from the two 2033 notes, with TotalePrecedente
            // 80. PercentualeReso is 10 / 100 × 100 = 10 and IncrementoPercentuale is (100 − 80) /
            // 80 × 100 = 25. The customer name comes from ANACLIFOR row ST01.
            Assert.Equal(("1ST01", 100m, 80m, 10m, 0m, 10m, "AGS", "Rossi ST", 25m), (cliente.CodiceCliente, cliente.Totale, cliente.TotalePrecedente, cliente.Reso, cliente.ResoPrecedente, cliente.PercentualeReso, cliente.Agente, cliente.Cliente, cliente.IncrementoPercentuale));
            // With true the result is per branch: destination 4 with the ANACLIFORDES name
            // "Filiale ST".
            var filiale = service.GetStatisticheNoteCliente(Dal, Al, new DateTime(2032, 6, 1), new DateTime(2032, 6, 30), true, "AGS").Single();
            Assert.Equal(("1ST01", 4, 100m, "Filiale ST", 25m), (filiale.CodiceCliente, filiale.CodiceDestinazione, filiale.Totale, filiale.Filiale, filiale.IncrementoPercentuale));
            Assert.Empty(service.GetStatisticheNoteCliente(Dal, Al, Dal, Al, false, "AGX"));
        }

        [Fact]
        public void SalesArePerHourOfEachDay()
        {
            var ore = service.GetStatisticaOraria(new DateTime(2033, 6, 10), new DateTime(2033, 6, 10));
            Assert.Equal(new[] { "9", "17" }, ore.Select(o => o.FasciaOraria));
            // Worked for hour 9 of 10 June: 5 pieces × 2 gives Venduto 10 and Costo 5 × 1 = 5.
            // Ricavo is 10 − 5 = 5, Margine is 5 / 10 × 100 = 50 and Ricarico is 5 / 5 × 100 =
            // 100. Data is the time of the movement, 9:40.
            Assert.Equal((10.0, 5.0, 5.0, 1, 5.0, 50.0, 100.0, new DateTime(2033, 6, 10, 9, 40, 0)), (ore[0].Venduto, ore[0].Costo, ore[0].Articoli, ore[0].Clienti, ore[0].Ricavo, ore[0].Margine, ore[0].Ricarico, ore[0].Data));
        }
    }
}
