/*
 * Tests the warehouse map (MappaMagazzino locations) through SqlServerService. It covers
 * insertion, reads by code, warehouse and zone, update, removal, the next map code, and picking
 * sequences set per box and then renumbered. It also covers the fictitious picking views that join
 * locations to batch headers, articles and stock details. Each test uses its own warehouse number
 * and corridor, and the assertions filter on those values. Locations come from the Map helper,
 * which inserts them so that IDMappa is filled in on the returned object.
 */
using System;
using System.Linq;
using Elvelix.DataModel.DataBaseModel;
using Elvelix.DataServices;
using Xunit;

namespace Elvelix.Tests
{
    /// <summary>Warehouse map, boxes and corridors, picking sequences, fictitious picking.</summary>
    [Collection("sql")]
    public class WarehouseMapTests
    {
        readonly SqlStandIn sql;
        readonly SqlServerService service;
        public WarehouseMapTests(SqlStandIn sql) { this.sql = sql; service = new SqlServerService("01", sql.ConnectionString); }

        /// <summary>
        /// Uses fixed values for zone 1, floor "A", height 120, class "C1" and state "L". Tipo
        /// defaults to "P"; the tests pass "S" for locations that the picking queries leave out.
        /// </summary>
        MappaMagazzino Map(string codice, int magazzino, string corridoio, string lato, string box, string posto, string tipo = "P")
        {
            var m = new MappaMagazzino { CodiceMappa = codice, IDMagazzino = magazzino, IDZona = 1, Corridoio = corridoio, Lato = lato, Box = box, Posto = posto, Piano = "A", Tipo = tipo, Altezza = 120, Classe = "C1", Stato = "L" };
            service.InsertMappaMagazzino(m);
            return m;
        }

        [Fact]
        public void MapLocationIsInsertedReadUpdatedAndRemoved()
        {
            var m = Map("WMT_00000001", 7301, "WM1", "D", "01", "1");
            var store = Map("WMT_00000002", 7301, "WM1", "D", "01", "2", "S");
            // Identity values follow insertion order, so the second location gets the next
            // IDMappa.
            Assert.True(m.IDMappa > 0 && store.IDMappa == m.IDMappa + 1);
            var read = service.GetMappaMagazzino("WMT_00000001");
            Assert.Equal(("1", m.IDMappa, 7301, "WM1", "01", "1", "D", "A", "P", 120, "C1"),
                (read.StatoRecord, read.IDMappa, read.IDMagazzino, read.Corridoio, read.Box, read.Posto, read.Lato, read.Piano, read.Tipo, read.Altezza, read.Classe));
            // The arguments are corridor, box and posto, matched against the values inserted for
            // m.
            Assert.Equal(m.IDMappa, service.GetMappaMagazzinoByPicking("WM1", "01", "1", null).IDMappa);
            Assert.Contains(service.GetMappaMagazzinoPicking(), x => x.IDMappa == m.IDMappa);
            Assert.DoesNotContain(service.GetMappaMagazzinoPicking(), x => x.IDMappa == store.IDMappa);

            m.IDZona = 2; m.Altezza = 150; m.DataInventario = new DateTime(2026, 3, 1);
            service.UpdatMappaMagazzino(m);
            read = service.GetMappaMagazzino("WMT_00000001");
            Assert.Equal((2, 150, new DateTime(2026, 3, 1)), (read.IDZona, read.Altezza, read.DataInventario.Value));
            Assert.Equal(2, service.GetMappaMagazzino(7301).Count);
            // After the update m is in zone 2 and store is still in zone 1, so the second argument
            // filters by IDZona.
            Assert.Equal(new[] { m.IDMappa }, service.GetMappaMagazzino(7301, 2).Select(x => x.IDMappa));
            Assert.Equal(new[] { store.IDMappa }, service.GetMappaMagazzino(7301, 1).Select(x => x.IDMappa));

            service.RemoveMappaMagazzino(m);
            Assert.Null(service.GetMappaMagazzino("WMT_00000001"));
            Assert.DoesNotContain(service.GetMappaMagazzino(), x => x.IDMappa == m.IDMappa);
            Assert.Contains(service.GetMappaMagazzino(), x => x.IDMappa == store.IDMappa);
        }

        [Fact]
        public void NextMapCodeFollowsTheHighestCode()
        {
            Map("ZZZZ00004711", 7302, "WM2", "D", "01", "1");
            // The next code is the numeric part of the highest map code plus one: 00004711 gives
            // 4712. The other codes in these tests use smaller numbers, so this one stays the
            // highest.
            Assert.Equal(4712, service.GetNextCodiceMappa());
        }

        [Fact]
        public void PickingSequencesAreSetPerBoxAndRenormalised()
        {
            var a = Map("WMT_00000011", 7303, "WMC", "S", "01", "1");
            var b = Map("WMT_00000012", 7303, "WMC", "S", "01", "2");
            var c = Map("WMT_00000013", 7303, "WMC", "S", "02", "1");
            var store = Map("WMT_00000014", 7303, "WMC", "S", "01", "3", "S");
            Map("WMT_00000015", 7303, "WMC", "D", "03", "1");
            Assert.Contains("WMC", service.GetCorridoi());
            // Box 01 holds three locations but is listed once. Box 03, on side "D", is left out.
            Assert.Equal(new[] { "01", "02" }, service.GetBox("WMC", "S").OrderBy(x => x));

            // Only the "P" locations of the box take the sequence; store, of type "S", keeps 0.
            service.UpdateSequenzaPrelievoBox("WMC", "S", "02", 900010);
            service.UpdateSequenzaPrelievoBox("WMC", "S", "01", 900020);
            var box = service.FindMappaMagazzinoXAssegnazionePickingFittizio("WMC", "S", "01");
            Assert.Equal(new[] { (a.IDMappa, 900020), (b.IDMappa, 900020), (store.IDMappa, 0) }, box.Select(x => (x.IDMappa, x.SequenzaPrelievo)).OrderBy(x => x));

            // The list is in ascending sequence, so c (900010) comes before the two box-01
            // locations (900020).
            var sequenze = service.GetSequenzePrelievo().Where(x => x.Corridoio == "WMC").ToList();
            Assert.Equal(new[] { 900010, 900020, 900020 }, sequenze.Select(x => x.SequenzaPrelievo));
            Assert.Equal(c.IDMappa, sequenze[0].IDMappa);
            // Renumbers in that order: c gets 1, and the two box-01 locations get 2 and 3.
            for (int i = 0; i < sequenze.Count; i++) { sequenze[i].SequenzaPrelievo = i + 1; service.UpdateSequenzaPrelivoRinormalizzato(sequenze[i]); }
            store.SequenzaPrelievo = 7;
            // A sequence of 7 on the "S" location is not stored; it reads back as 0 below.
            service.UpdateSequenzaPrelivoRinormalizzato(store);
            Assert.Equal(new[] { 1, 2, 3 }, service.GetMappaMagazzino(7303).Where(x => x.Tipo == "P" && x.Lato == "S").Select(x => x.SequenzaPrelievo).OrderBy(x => x));
            Assert.Equal(0, service.GetMappaMagazzino("WMT_00000014").SequenzaPrelievo);

            sql.Messages.Take();
            // A null corridor makes the update fail. The failure is logged with the parameter name
            // instead of being thrown, and the sequences stay 1, 2 and 3.
            service.UpdateSequenzaPrelievoBox(null, "S", "01", 5);
            Assert.Contains("@corridoio", sql.Messages.Take());
            Assert.Equal(new[] { 1, 2, 3 }, service.GetMappaMagazzino(7303).Where(x => x.Tipo == "P" && x.Lato == "S").Select(x => x.SequenzaPrelievo).OrderBy(x => x));
        }

        [Fact]
        public void PickingLocationsShowTheArticlesTheyHoldAndAnOrdersSequence()
        {
            // Exec binds the extra arguments to @p0, @p1 and @p2 in order.
            sql.Exec("INSERT INTO ARTANAG (codiceint, codice, descrizione) VALUES (@p0, @p1, @p2)", "WMA1", "WM-ART", "Articolo mappa");
            var assigned = Map("WMT_00000021", 7304, "WMF", "D", "01", "1");
            var free = Map("WMT_00000022", 7304, "WMF", "D", "01", "2");
            var header = new PartiteMagazzinoTestate { IDMappa = assigned.IDMappa, CodiceMappa = assigned.CodiceMappa, RiferimentoMappa = "WMF-01-1", CodiceInternoArticolo = "WMA1", Tipo = "P" };
            service.InsertPartiteMagazzinoTestate(header);

            // The header marks the first location "ASSEGNATO" with its article. The free location
            // comes back "NON ASSEGNATO" with a null article Codice and a header id of 0, not with
            // null objects.
            var list = service.GetPartitePickingFittizie(7304, 0).OrderBy(x => x.MappaMagazzino.IDMappa).ToList();
            Assert.Equal(new[] { (assigned.IDMappa, "ASSEGNATO", "WM-ART", header.IDPartiteMagazzinoTestate), (free.IDMappa, "NON ASSEGNATO", null, 0L) },
                list.Select(x => (x.MappaMagazzino.IDMappa, x.ISAssegnato, x.Articolo.Codice, x.PartiteMagazzinoTestate.IDPartiteMagazzinoTestate)));
            Assert.Empty(service.GetPartitePickingFittizie(7304, 9));

            var found = service.FindPartitePickingFittizie("WMA1");
            Assert.Equal(("ASSEGNATO", "Articolo mappa", "WMF-01-1", "WMT_00000021", "1"),
                (found.ISAssegnato, found.Articolo.Descrizione, found.PartiteMagazzinoTestate.RiferimentoMappa, found.MappaMagazzino.CodiceMappa, found.MappaMagazzino.Posto));
            Assert.Null(service.FindPartitePickingFittizie("WMA-NONE"));
            Assert.Equal(assigned.IDMappa, service.GetMappaMagazzinoPickingArticolo("WMA1").IDMappa);

            // Adds two detail rows for the same location, one holding 6.5 and one holding 0. Only
            // the 6.5 row is listed below.
            foreach (var giacenza in new[] { 6.5, 0 })
                service.InsertPartiteMagazzinoDettaglio(new PartiteMagazzinoDettaglio { IDPartiteMagazzinoTestata = header.IDPartiteMagazzinoTestate, IDMappaFine = assigned.IDMappa, CodiceInternoArticolo = "WMA1", CausalePartiteDettaglio = "CAR", Giacenza = giacenza });
            var stocked = service.GetMappaMagazzinoArticoli(7304);
            Assert.Equal(new[] { (6.5, "WM-ART", "WMT_00000021", "P") }, stocked.Select(x => (x.PartiteMagazzinoDettaglio.Giacenza, x.AnagraficaArticoli.Codice, x.MappaMagazzino.CodiceMappa, x.MappaMagazzino.Tipo)));
            Assert.Single(service.GetMappaMagazzinoArticoli(codiceInternoArticolo: "WMA1"));
            Assert.Empty(service.GetMappaMagazzinoArticoli(7304, 9));

            assigned.SequenzaPrelievo = 4; assigned.PuntoStop = 1;
            service.UpdatMappaMagazzino(assigned);
            // The second note names an article with no picking location, so only the "WMA1" row
            // comes back, with the location's sequence 4 and its map reference.
            foreach (var articolo in new[] { "WMA1", "WMA1??" })
                sql.Exec("INSERT INTO NOTEMOVIM (codintord, codiceintart) VALUES (7304, @p0)", articolo);
            Assert.Equal(new[] { ("WMT_00000021", 4, true, "WMF-01-1", "WM-ART", assigned.IDMappa) }, service.GetSequenzaPrelievoNote(7304).Select(x => (x.CodiceMappa, x.SequenzaPrelievo, x.PuntoStop, x.RiferimentoMappa, x.CodiceArticolo, x.IDMappa)));
        }
    }
}
