/*
 * Checks the stock-movement calls of SqlServerService for company "MT". An insert fills the new
 * ID, and a document lookup matches order code, day, number, alternative number and source table.
 * Delete removes the row from every read. One insert runs under Italian culture, showing that
 * numeric values survive a comma decimal separator. A failed insert is logged, does not throw and
 * leaves the object's ID as it was.
 */
using System;
using System.Globalization;
using System.Linq;
using System.Threading;
using Elvelix.DataModel.DataBaseModel;
using Elvelix.DataServices;
using Xunit;

namespace Elvelix.Tests
{
    [Collection("sql")]
    public class MovementsTests
    {
        readonly SqlStandIn sql;
        readonly SqlServerService service;
        public MovementsTests(SqlStandIn sql) { this.sql = sql; service = new SqlServerService("MT", sql.ConnectionString); }

        [Fact]
        public void AMovementIsInsertedFoundForItsDocumentAndDeleted()
        {
            var giorno = new DateTime(2024, 5, 6, 15, 45, 0);
            var movimento = new MovimentiMagazzino
            {
                Data = giorno, Numero = 71, Magazzino = "MV1", CodiceInternoArticolo = "MVART", UnitaMisura = "PZ", QuantitaPezzi = 2.5, PrezzoEuro = 10.25,
                Sconto1 = 5, QuantitaSconto = 3, Provviggione = 2, CodiceAzienda = "MT", CodiceInternoOrdine = 7101, IDMovimento = 9, CodiceCausale = "10", TabellaOrigine = "NOTE", Libero6 = "L6"
            };
            var cultura = Thread.CurrentThread.CurrentCulture;
            // it-IT writes decimals with a comma. The read-back of 2.5 and 10.25 below shows the
            // insert is unaffected, and the finally block restores the culture even if the insert
            // throws.
            Thread.CurrentThread.CurrentCulture = new CultureInfo("it-IT");
            try { service.InsertMovimentiMagazzino(movimento); }
            finally { Thread.CurrentThread.CurrentCulture = cultura; }
            Assert.True(movimento.ID > 0);
            // Same day and number but NumeroAlfa B, and then the next day. Neither matches the
            // lookup below, which asks for no alternative number.
            service.InsertMovimentiMagazzino(new MovimentiMagazzino { Data = giorno, Numero = 71, NumeroAlfa = "B", CodiceInternoOrdine = 7101, TabellaOrigine = "NOTE" });
            service.InsertMovimentiMagazzino(new MovimentiMagazzino { Data = giorno.AddDays(1), Numero = 71, CodiceInternoOrdine = 7101, TabellaOrigine = "NOTE" });

            // The day is passed without a time yet matches the row stored with one. A null
            // NumeroAlfa matches only the row whose NumeroAlfa is empty.
            var trovati = service.GetMovimentiMagazzino(7101, giorno.Date, 71, null, "NOTE");
            var letto = Assert.Single(trovati);
            // The unset NumeroAlfa reads back as "", and CodiceInternoOrdine and IDMovimento come
            // back as doubles (7101.0, 9.0).
            Assert.Equal(new object[] { movimento.ID, giorno, 71, "", "MV1", "MVART", "PZ", 2.5, 10.25, 5.0, 3, 2, "MT", 7101.0, 9.0, "L6", "10", "NOTE" },
                new object[] { letto.ID, letto.Data, letto.Numero, letto.NumeroAlfa, letto.Magazzino, letto.CodiceInternoArticolo, letto.UnitaMisura, letto.QuantitaPezzi, letto.PrezzoEuro,
                    letto.Sconto1, letto.QuantitaSconto, letto.Provviggione, letto.CodiceAzienda, letto.CodiceInternoOrdine, letto.IDMovimento, letto.Libero6, letto.CodiceCausale, letto.TabellaOrigine });
            Assert.Contains(service.GetMovimentiMagazzino(), m => m.ID == movimento.ID && m.Data == giorno);
            // A different source table finds nothing for the same order, day and number.
            Assert.Empty(service.GetMovimentiMagazzino(7101, giorno, 71, null, "ORDINI"));
            Assert.Equal("B", Assert.Single(service.GetMovimentiMagazzino(7101, giorno.Date, 71, "B", "NOTE")).NumeroAlfa);

            service.DeleteMovimentiMagazzino(movimento);
            Assert.Empty(service.GetMovimentiMagazzino(7101, giorno, 71, null, "NOTE"));
            Assert.DoesNotContain(service.GetMovimentiMagazzino(), m => m.ID == movimento.ID);
        }

        [Fact]
        public void AFailingMovementIsLoggedAndKeepsItsId()
        {
            // The NaN quantity makes the insert fail. ID starts at -5 to show that a failed insert
            // does not overwrite it.
            var movimento = new MovimentiMagazzino { ID = -5, Data = DateTime.Today, QuantitaPezzi = double.NaN };
            sql.Messages.Take();
            service.InsertMovimentiMagazzino(movimento);
            Assert.Equal(-5, movimento.ID);
            Assert.NotEqual("", sql.Messages.Take());
        }
    }
}
