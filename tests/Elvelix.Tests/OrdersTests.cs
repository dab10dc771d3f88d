/*
 * Tests supplier order headers and their lines for company "OT". Each test builds its own order
 * through Ordine with its own supplier code and day (OT01/1, OT02/2, OT03/3), so lookups by date
 * or supplier in the shared database find only that order. Ordine writes the supplier row and the
 * lines with raw SQL and the header through the service. The header must be written first because
 * the lines need the CodiceOrdine it produces. The last test points a service at an unreachable
 * port: reads show a message box and give null, while writes throw.
 */
using System;
using System.Data.SqlClient;
using System.Linq;
using Elvelix.DataModel.DataBaseModel;
using Elvelix.DataServices;
using Xunit;

namespace Elvelix.Tests
{
    /// <summary>Supplier orders (headers, lines, delivered quantities), in company "OT", dated 2031.</summary>
    [Collection("sql")]
    public class OrdersTests
    {
        readonly SqlStandIn sql;
        readonly SqlServerService service;
        public OrdersTests(SqlStandIn sql) { this.sql = sql; service = new SqlServerService("OT", sql.ConnectionString); }

        /// <summary>An order of supplier "2" + codana on the given day, with two lines (10 and 6 pieces).</summary>
        OrdiniTestate Ordine(string codana, int giorno)
        {
            // The order carries "2" + codana as its supplier code, and the assertions show that
            // this row's ragsoc is paired with it ("Fornitore OT01").
            sql.Exec("INSERT INTO ANACLIFOR (codana, ragsoc) VALUES (@p0, 'Fornitore ' + @p0)", codana);
            // DataConsegna is the order day + 4. For day 1 that is 5 April, which later comes back
            // as DataPrevistaConsegna and DataConsegna.
            var ordine = new OrdiniTestate { Data = new DateTime(2031, 4, giorno), CodiceClienteFornitore = "2" + codana, NumeroBollaFornitore = 55, DataConsegna = new DateTime(2031, 4, giorno + 4), Inevaso = codana, Prenotazione = true, Note = "mattina" };
            // The insert writes back CodiceOrdine and Numero, and the line inserts below depend on
            // them.
            service.InsertOrdiniTestate(ordine);
            foreach (var (art, qt) in new[] { (codana + "A", 10.0), (codana + "B", 6.0) })
                sql.Exec("INSERT INTO ORDINIMOVIM (data, codintord, codiceintart, qtcartoni, pzxcartoni, qttotale, codazienda) VALUES ('20310401', @p0, @p1, 2, @p2 / 2, @p2, 'OT')", ordine.CodiceOrdine, art, qt);
            return ordine;
        }

        [Fact]
        public void AnOrderHeaderIsSavedAndFoundByDateSupplierPeriodAndCode()
        {
            var ordine = Ordine("OT01", 1);
            Assert.True(ordine.CodiceOrdine > 0 && ordine.Numero > 0);

            // Single holds because only the OT01 order is dated 1 April in company "OT".
            var perData = service.GetOrdiniTestate(new DateTime(2031, 4, 1)).Single();
            Assert.Equal((ordine.CodiceOrdine, "2OT01", 55, new DateTime(2031, 4, 5)), (perData.CodiceOrdine, perData.CodiceClienteFornitore, perData.NumeroBollaFornitore, perData.DataPrevistaConsegna.Value));
            var perCodice = service.GetOrdiniTestate(ordine.CodiceOrdine);
            Assert.Equal((ordine.Numero, new DateTime(2031, 4, 5)), (perCodice.Numero, perCodice.DataConsegna.Value));
            Assert.Null(service.GetOrdiniTestate(ordine.CodiceOrdine + 1000));

            // The lookups by supplier, by code and by delivery period all give the same summary: 2
            // references, 2+2 = 4 cartons, 10+6 = 16 pieces.
            foreach (var o in new[] { service.GetOrdiniTestate("2OT01").Single(), service.GetOrdiniTestateByCodiceOrdine(ordine.CodiceOrdine),
                                      service.GetOrdiniTestate(new DateTime(2031, 4, 4), new DateTime(2031, 4, 5)).Single() })
                Assert.Equal((ordine.CodiceOrdine, "Fornitore OT01", 2, 4.0, 16.0), (o.OrdiniTestate.CodiceOrdine, o.OrdiniTestate.RagioneSocialeFornitore, o.NumeroReferenze, o.TotaleColli, o.TotaleQuantita));
            // The order date, 1 April, falls within 1–4 April, yet nothing is found, so the period
            // filters on the delivery date (5 April).
            Assert.Empty(service.GetOrdiniTestate(new DateTime(2031, 4, 1), new DateTime(2031, 4, 4)));
        }

        [Fact]
        public void TheOrderListFiltersByBookingAndNumberRange()
        {
            var ordine = Ordine("OT02", 2);
            // quanti counts the orders matching the OT02 filter on 2 April for a number range
            // dal..al, where 0 means no bound.
            Func<int, int, bool, int> quanti = (dal, al, prenotazione) => service.GetOrdiniTestate(new DateTime(2031, 4, 2), dal, al, "OT02", prenotazione, "").Count;
            // Starting from 1 April the OT02 order dated 2 April is still found, while 3 April
            // (below) finds nothing.
            var o = service.GetOrdiniTestate(new DateTime(2031, 4, 1), 0, 0, "OT02", true, "").Single().OrdiniTestate;
            Assert.Equal((ordine.CodiceOrdine, "mattina", true, "Fornitore OT02"), (o.CodiceOrdine, o.Note, o.Prenotazione, o.RagioneSocialeFornitore));
            // The order is booked (Prenotazione true), so asking for non-booked orders gives 0.
            Assert.Equal(0, quanti(0, 0, false));
            // Worked through with Numero = N: (N, N) gives 1. (N, 0) gives 0 but (N−1, 0) gives 1,
            // and (0, N) gives 0 but (0, N+1) gives 1. A lone bound is therefore exclusive, while
            // equal bounds select exactly N.
            Assert.Equal(1, quanti(ordine.Numero, ordine.Numero, true));
            Assert.Equal(0, quanti(ordine.Numero, 0, true));
            Assert.Equal(1, quanti(ordine.Numero - 1, 0, true));
            Assert.Equal(0, quanti(0, ordine.Numero, true));
            Assert.Equal(1, quanti(0, ordine.Numero + 1, true));
            Assert.Empty(service.GetOrdiniTestate(new DateTime(2031, 4, 3), 0, 0, "OT02", true, ""));
            // Moving the header to company "XX" hides it from the service of company "OT".
            sql.Exec("UPDATE ORDINITESTATE SET codazienda = 'XX' WHERE codiceordine = @p0", ordine.CodiceOrdine);
            Assert.Empty(service.GetOrdiniTestate(new DateTime(2031, 4, 1), 0, 0, "OT02", true, ""));
        }

        [Fact]
        public void OrderLinesAreReadWithArticlesAndTheDeliveredQuantityIsVerified()
        {
            var ordine = Ordine("OT03", 3);
            // Only OT03A gets a master row, a supplier-article row under supplier "OT03" (without
            // the leading "2"), and a MOVMAG row, so the joined reads below return that line
            // alone.
            sql.Exec("INSERT INTO ARTANAG (codiceint, codice, descrizione, famiglia, codreparto) VALUES ('OT03A', 'A-1', 'Acqua', 'BEV', 4)");
            sql.Exec("INSERT INTO artforn (codiceintart, codiceforn, codiceartforn) VALUES ('OT03A', 'OT03', 'F-77')");
            sql.Exec("INSERT INTO MOVMAG (codintord, codiceintart) VALUES (@p0, 'OT03A')", ordine.CodiceOrdine);

            var righe = service.GetOrdiniMovimento(ordine.CodiceOrdine);
            // The lines come back ordered by article code.
            Assert.Equal(new[] { "OT03A", "OT03B" }, righe.Select(r => r.CodiceInternoArticolo));
            // PezziXCartoni is 5 = 10 / 2 from the insert, and CodiceInternoOrdine is read as a
            // double.
            Assert.Equal((10.0, 5.0, (double)ordine.CodiceOrdine, "OT", new DateTime(2031, 4, 1)), (righe[0].QuantitaTotale, righe[0].PezziXCartoni, righe[0].CodiceInternoOrdine, righe[0].CodiceAzienda, righe[0].Data));

            Assert.Equal(2, service.GetOrdiniMovimentoVerificaQuantitaArrivata(ordine.CodiceOrdine).Count);
            righe[0].QuantitaConsegnata = 8; righe[0].QuantitaNonConsegnata = 2; righe[0].Descrizione = "verificato";
            // Once line A has a delivered quantity, only line B remains in the list of lines still
            // to verify.
            service.UpdateOrdiniMovimentiQuantitaConsegnata(righe[0]);
            var daVerificare = service.GetOrdiniMovimentoVerificaQuantitaArrivata(ordine.CodiceOrdine).Single();
            Assert.Equal(("OT03B", 6.0, new DateTime(2031, 4, 1)), (daVerificare.CodiceInternoArticolo, daVerificare.QuantitaTotale, daVerificare.Data));
            Assert.Equal((8.0, 2.0, "verificato"), (service.GetOrdiniMovimento(ordine.CodiceOrdine)[0].QuantitaConsegnata, service.GetOrdiniMovimento(ordine.CodiceOrdine)[0].QuantitaNonConsegnata, service.GetOrdiniMovimento(ordine.CodiceOrdine)[0].Descrizione));

            var conMovimento = service.GetOrdiniMovimentoMovMagArticoli(ordine.CodiceOrdine).Single();
            Assert.Equal(("A-1", "Acqua", "BEV", 8.0, 10.0), (conMovimento.AnagraficaArticoli.Codice, conMovimento.AnagraficaArticoli.Descrizione, conMovimento.AnagraficaArticoli.Famiglia, conMovimento.OrdiniMovimenti.QuantitaConsegnata, conMovimento.OrdiniMovimenti.QuantitaTotale));
            Assert.True(conMovimento.IDMovMag > 0);
            // The supplier "2OT03" reaches the artforn row stored under "OT03", giving F-77. The
            // expected delivery of 7 April is day 3 + 4.
            var conFornitore = service.GetOrdiniMovimento(ordine.CodiceOrdine, "2OT03").Single();
            Assert.Equal(("F-77", 4, 55, new DateTime(2031, 4, 7)), (conFornitore.CodiceArticoloFornitore, conFornitore.AnagraficaArticoli.CodiceReparto, conFornitore.OrdiniTestate.NumeroBollaFornitore, conFornitore.OrdiniTestate.DataPrevistaConsegna.Value));
        }

        [Fact]
        public void AFailingReadIsLoggedWithTheMessageBoxAndGivesNull()
        {
            // Nothing listens on port 1, and the 2-second timeout keeps the failure quick.
            var spento = new SqlServerService("OT", "Data Source=127.0.0.1,1;Connect Timeout=2;User ID=sa;Password=sa;Pooling=false");
            // Draining the queue first leaves only this read's message for the check two lines
            // below.
            sql.Messages.Take();
            Assert.Null(spento.GetOrdiniMovimento(1));
            Assert.NotEmpty(sql.Messages.Take());
            // Unlike the read, the insert and the update let the SqlException reach the caller.
            Assert.ThrowsAny<SqlException>(() => spento.InsertOrdiniTestate(new OrdiniTestate()));
            Assert.ThrowsAny<SqlException>(() => spento.UpdateOrdiniMovimentiQuantitaConsegnata(new OrdiniMovimenti()));
        }
    }
}
