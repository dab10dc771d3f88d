/*
 * Covers the Magazzino table through SqlServerService: insertion, reading, update and removal. It
 * also covers the warehouse list taken from stock movements by date range and causal code, and
 * what the service does when the database cannot be reached.
 */
using System;
using System.Linq;
using Elvelix.DataModel.DataBaseModel;
using Elvelix.DataServices;
using Xunit;

namespace Elvelix.Tests
{
    [Collection("sql")]
    public class WarehouseTests
    {
        readonly SqlStandIn sql;
        readonly SqlServerService service;
        /// <summary>
        /// "WT" is the company whose movements are listed. The movement with CodiceAzienda "XX"
        /// below is left out of both lists.
        /// </summary>
        public WarehouseTests(SqlStandIn sql) { this.sql = sql; service = new SqlServerService("WT", sql.ConnectionString); }

        [Fact]
        public void AWarehouseIsInsertedReadUpdatedAndRemoved()
        {
            var magazzino = new Magazzino { CodiceMagazzino = "WT1", DescrizioneMagazzino = "Centrale", Localita = "Bari", Interno5Telefono = "205", DescrizioneInterno5 = "Ufficio", TipoGestione = "P" };
            service.InsertMagazzino(magazzino);
            Assert.True(magazzino.IDMagazzino > 0);

            var letto = service.GetMagazzino(magazzino.IDMagazzino);
            // Cap was never set and reads back as an empty string.
            Assert.Equal(new[] { "WT1", "Centrale", "Bari", "", "205", "Ufficio", "P" },
                new[] { letto.CodiceMagazzino, letto.DescrizioneMagazzino, letto.Localita, letto.Cap, letto.Interno5Telefono, letto.DescrizioneInterno5, letto.TipoGestione });
            magazzino.DescrizioneMagazzino = "Centrale Nord";
            service.UpdateMagazzino(magazzino);
            Assert.Equal("Centrale Nord", service.GetMagazzini().Single(m => m.IDMagazzino == magazzino.IDMagazzino).DescrizioneMagazzino);

            service.RemoveMagazzino(magazzino);
            Assert.Null(service.GetMagazzino(magazzino.IDMagazzino));
            Assert.DoesNotContain(service.GetMagazzini(), m => m.IDMagazzino == magazzino.IDMagazzino);
            // A removed warehouse stays removed when it is updated again.
            service.UpdateMagazzino(magazzino);
            Assert.Null(service.GetMagazzino(magazzino.IDMagazzino));
        }

        [Fact]
        public void TheWarehousesOfTheMovementsAreListedOnceByDateAndCausal()
        {
            void Movimento(string magazzino, string causale, DateTime data) =>
                service.InsertMovimentiMagazzino(new MovimentiMagazzino { Magazzino = magazzino, CodiceCausale = causale, Data = data, CodiceAzienda = "WT" });
            // WT-A has two movements, one on the evening of the range's first day, and is still
            // listed only once.
            Movimento("WT-A", "10", new DateTime(2024, 3, 1, 18, 30, 0));
            Movimento("WT-A", "11", new DateTime(2024, 3, 2));
            Movimento("WT-B", "11", new DateTime(2024, 3, 5));
            Movimento("WT-C", "20", new DateTime(2024, 3, 2));
            Movimento("WT-D", "10", new DateTime(2024, 2, 29));
            service.InsertMovimentiMagazzino(new MovimentiMagazzino { Magazzino = "WT-E", CodiceCausale = "10", Data = new DateTime(2024, 3, 2), CodiceAzienda = "XX" });

            // WT-B, on the last day, counts, so the end date is inclusive. WT-C has causal "20"
            // and WT-D falls before the range, so neither is listed. GetAllMagazzini below ignores
            // both date and causal.
            var nelPeriodo = service.GetMagazzini(new DateTime(2024, 3, 1), new DateTime(2024, 3, 5));
            Assert.Equal(new[] { "WT-A", "WT-B" }, nelPeriodo.Select(m => m.Descrizione).OrderBy(d => d));
            Assert.All(nelPeriodo, m => Assert.True(m.IsSelected));
            Assert.Equal(new[] { "WT-A", "WT-B", "WT-C", "WT-D" }, service.GetAllMagazzini().Select(m => m.Descrizione).OrderBy(d => d));
        }

        [Fact]
        public void ListsLogTheFailureAndReturnNull()
        {
            // The connection cannot be opened. Pooling=false and the short Connect Timeout make
            // each call try a fresh connection and fail quickly.
            var spento = new SqlServerService("WT", "Data Source=127.0.0.1,1;Initial Catalog=evnorel;User ID=sa;Password=sa;Pooling=false;Connect Timeout=3");
            sql.Messages.Take();
            Assert.Null(spento.GetMagazzini());
            Assert.Null(spento.GetAllMagazzini());
            // Each failing list call logs one message, and the two messages are joined by '|'.
            Assert.Equal(2, sql.Messages.Take().Split('|').Length);
            // Unlike the list reads, which return null, the insert lets the failure escape as an
            // exception.
            Assert.ThrowsAny<Exception>(() => spento.InsertMagazzino(new Magazzino()));
        }
    }
}
