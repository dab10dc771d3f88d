/*
 * Checks the lookup-table calls of SqlServerService for company "LT". Rows are seeded directly
 * through the shared sql fixture or created through the service. Price-list reads keep to the
 * service's company. Zone writes stamp status, workstation and modification time. The counter
 * items spread one settings row into VAT entries. The write tests run insert, update, read and
 * remove on one object, relying on each insert to fill the object's generated ID so that later
 * calls reach the same row. The last test shows that a failed insert is logged instead of thrown.
 */
using System;
using System.Linq;
using Elvelix.DataModel.DataBaseModel;
using Elvelix.DataServices;
using Xunit;

namespace Elvelix.Tests
{
    [Collection("sql")]
    public class LookupTablesTests
    {
        readonly SqlStandIn sql;
        readonly SqlServerService service;
        public LookupTablesTests(SqlStandIn sql) { this.sql = sql; service = new SqlServerService("LT", sql.ConnectionString); }

        [Fact]
        public void PaymentsCausalsAndPriceListsAreRead()
        {
            sql.Exec(@"INSERT INTO TABPAGAMENTI (codice, descr) VALUES ('LTP', 'LT Rimessa diretta');
                INSERT INTO CAUMAG (codice, descrizione) VALUES ('LTM', 'LT Carico');
                INSERT INTO CAUCON (codice, descrizione) VALUES ('LTC', 'LT Fattura');
                INSERT INTO TABLISTINI (codazienda, codice, descrizione, sconto1, sconto5) VALUES ('LT', 'L1', 'LT Ingrosso', 10, 5), ('LT', 'L2', 'LT Dettaglio', NULL, NULL), ('XX', 'L3', 'Altra', 0, 0)");
            Assert.Equal("LT Rimessa diretta", service.GetPagamenti().Single(p => p.Codice == "LTP").Descrizione);
            Assert.Equal("LT Carico", service.GetCausaliMagazzino().Single(c => c.Codice == "LTM").Descrizione);
            Assert.Equal("LT Fattura", service.GetCausaliContabili().Single(c => c.Codice == "LTC").Descrizione);
            // Only L1 and L2 belong to LT. L3 is seeded for company XX and does not appear, while
            // L2 is listed even with NULL discounts.
            Assert.Equal(new[] { "L1", "L2" }, service.GetListini().Select(l => l.Codice).OrderBy(c => c));
            var ingrosso = service.GetListino("L1");
            // Sconto2 was never inserted and reads as 0. Sconto1 and Sconto5 keep 10 and 5, and
            // CodiceAzienda comes from codazienda.
            Assert.Equal("LT Ingrosso 10 0 5 LT", $"{ingrosso.Descrizione} {ingrosso.Sconto1} {ingrosso.Sconto2} {ingrosso.Sconto5} {ingrosso.CodiceAzienda}");
            // L3 exists but under XX, so a lookup by its code still returns null for this
            // service's company.
            Assert.Null(service.GetListino("L3"));
        }

        [Fact]
        public void DocumentTypesBrandsAndLinesAreInsertedUpdatedAndRemoved()
        {
            // Insert fills the new ID into the object, and the following Update and Remove calls
            // act on the row that the object names.
            var tipo = new TipoDocumento { Descrizione = "LT Bolla" };
            service.InsertTipoDocumento(tipo);
            tipo.Descrizione = "LT DDT";
            service.UpdateTipoDocumento(tipo);
            Assert.Equal("LT DDT", service.GetTipoDocumento().Single(t => t.IDTipoDocumento == tipo.IDTipoDocumento).Descrizione);
            service.RemoveTipoDocumento(tipo);
            Assert.DoesNotContain(service.GetTipoDocumento(), t => t.IDTipoDocumento == tipo.IDTipoDocumento);

            var marchio = new Marchio { Descrizione = "LT Marchio" };
            service.InsertMarchio(marchio);
            var altro = new Marchio { Descrizione = "LT Altro" };
            service.InsertMarchio(altro);
            marchio.Descrizione = "LT Marchio 2";
            service.UpdateMarchio(marchio);
            Assert.Equal("LT Marchio 2", service.GetMarchio(marchio.IDMarchio).Descrizione);
            Assert.Contains(service.GetMarchio(), m => m.IDMarchio == altro.IDMarchio && m.Descrizione == "LT Altro");

            // The line starts under the first brand. Moving it to the second brand below is a
            // plain Update of IDMarchio.
            var linea = new LineeMarchio { Descrizione = "LT Linea", IDMarchio = marchio.IDMarchio };
            service.InsertLineeMarchio(linea);
            Assert.Equal(new[] { "LT Linea" }, service.GetLineeMarchioByMarchio(marchio.IDMarchio).Select(l => l.Descrizione));
            linea.IDMarchio = altro.IDMarchio;
            linea.Descrizione = "LT Linea 2";
            service.UpdateLineeMarchio(linea);
            // After the move the first brand has no lines, and the line read by its own ID shows
            // the new brand.
            Assert.Empty(service.GetLineeMarchioByMarchio(marchio.IDMarchio));
            var letta = service.GetLineeMarchioByLinea(linea.IDLineeMarchio);
            Assert.Equal($"LT Linea 2 {altro.IDMarchio}", $"{letta.Descrizione} {letta.IDMarchio}");

            service.RemoveLineeMarchio(linea);
            Assert.Null(service.GetLineeMarchioByLinea(linea.IDLineeMarchio));
            // The line is removed before its brand. Both GetLineeMarchioByLinea and GetMarchio
            // return null for an ID with no row.
            service.RemoveMarchio(marchio);
            Assert.Null(service.GetMarchio(marchio.IDMarchio));
        }

        [Fact]
        public void TheCompanyIsReadWithBothItsParameterStrings()
        {
            // The accented città column maps to Citta, pi to PartitaIva, and parametri and
            // Parametri2 to the two parameter strings. DATLIC is read back as a date.
            sql.Exec("INSERT INTO ANAZIENDA (codice, ragsociale, città, pi, parametri, Parametri2, DATLIC) VALUES ('LT01', 'LT Srl', 'Bari', '0123', 'P1', 'P2', '20301231')");
            var azienda = service.GetAzienda("LT01");
            Assert.Equal("LT Srl Bari 0123 P1 P2 20301231", $"{azienda.RagioneSociale} {azienda.Citta} {azienda.PartitaIva} {azienda.Parametri} {azienda.Parametri2} {azienda.DataLicenza:yyyyMMdd}");
            // The list form fills the same parameter strings and licence date as the single read.
            var inLista = service.GetAzienda().Single(a => a.Codice == "LT01");
            Assert.Equal("LT Srl P1 P2 20301231", $"{inLista.RagioneSociale} {inLista.Parametri} {inLista.Parametri2} {inLista.DataLicenza:yyyyMMdd}");
            // An unknown company code gives null rather than an exception.
            Assert.Null(service.GetAzienda("LT99"));
        }

        [Fact]
        public void VatCodesAndTheCounterItemsAreRead()
        {
            // The fifteen contropartite values fill, in order, five causals, four free causals and
            // six VAT codes. NOIVA has no tabiva row.
            sql.Exec(@"INSERT INTO tabiva (codice, descrizione, aliquota) VALUES ('LT22', 'LT Ordinaria', 22), ('LT10', 'LT Ridotta', 10), ('LT04', 'LT Minima', 4);
                INSERT INTO contropartite VALUES ('CF', 'CN', 'CA', 'CI', 'CE', 'L1', 'L2', 'L3', 'L4', 'LT22', 'LT10', 'LT04', 'LT22', 'LT10', 'NOIVA')");
            Assert.Equal("LT Ordinaria 22", $"{service.GetIva("LT22").Descrizione} {service.GetIva("LT22").Aliquota}");
            Assert.Null(service.GetIva("LT99"));
            Assert.Equal(new[] { "LT04", "LT10", "LT22" }, service.GetIva().Select(i => i.Codice).Where(c => c.StartsWith("LT")).OrderBy(c => c));

            // GetIvaControPartite yields one entry per VAT column, in a fixed order. Each rate is
            // looked up in tabiva, and the description is a fixed label, not the tabiva text.
            // NOIVA, absent from tabiva, gets rate 0.
            Assert.Equal(new[] { "LT22 22 Art15", "LT10 10 Imballo", "LT04 4 Trasporto", "LT22 22 Varie", "LT10 10 Libera1", "NOIVA 0 Libera2" },
                service.GetIvaControPartite().Select(i => $"{i.Codice} {i.Aliquota} {i.Descrizione}"));
            var cp = service.GetControPartite();
            // Only the first and fourth free causals are checked; L2 and L3 sit between them in
            // the row.
            Assert.Equal("CF CN CA CI CE L1 L4 LT22 LT10 LT04 LT22 LT10 NOIVA", string.Join(" ", cp.CausaleFattura, cp.CausaleNotaCredito, cp.CausaleNoteAddebito, cp.CausaleIncasso, cp.CausaleEffetti,
                cp.CausaleLibera1, cp.CausaleLibera4, cp.CodiceIvaArt15, cp.CodiceIvaSpeseImballo, cp.CodiceIvaSpeseTrasporto, cp.CodiceIvaSpeseVarie, cp.CodiceIvaLibera1, cp.CodiceIvaLibera2));
        }

        [Fact]
        public void ZonesAndSizeClassesAreInsertedUpdatedAndRemoved()
        {
            var zona = new Zona { CodiceZona = "LTZ1", DescrizioneZona = "LT Scaffali", TipoZona = "S", IDMagazzino = 7301 };
            service.InsertZona(zona);
            var letta = service.GetZonaByIDZona(zona.IDZona);
            // StatoRecord, WorkstationUtente and DataModifica were not set on the object. The
            // insert fills them with "1", the service's workstation and the current time.
            Assert.Equal("1 LTZ1 LT Scaffali S 7301", $"{letta.StatoRecord} {letta.CodiceZona} {letta.DescrizioneZona} {letta.TipoZona} {letta.IDMagazzino}");
            Assert.Equal(service.WorkstationUtente, letta.WorkstationUtente);
            Assert.Equal(DateTime.Today, letta.DataModifica.Date);
            zona.DescrizioneZona = "LT Cella";
            zona.IDMagazzino = 7302;
            service.UpdateZona(zona);
            // After the zone moves to warehouse 7302, the list for 7301 is empty, so GetZona
            // filters by IDMagazzino.
            Assert.Empty(service.GetZona(7301));
            Assert.Equal("LT Cella", service.GetZona(7302).Single().DescrizioneZona);
            service.RemoveZona(zona);
            Assert.Null(service.GetZonaByIDZona(zona.IDZona));
            // A removed zone is gone from both the by-ID read and the full list.
            Assert.DoesNotContain(service.GetZona(), z => z.IDZona == zona.IDZona);

            var classe = new ClasseDimensionale { CodiceClasseDimensionale = "LTC", DescrizioneClasseDimensionale = "LT Piccola" };
            service.InsertClasseDimensionale(classe);
            classe.DescrizioneClasseDimensionale = "LT Media";
            service.UpdateClasseDimensionale(classe);
            // Single fails if the class ID appears twice, so the insert created exactly one row.
            Assert.Equal("LTC LT Media", service.GetClasseDimensionale().Where(c => c.IDClasseDimensionale == classe.IDClasseDimensionale).Select(c => c.CodiceClasseDimensionale + " " + c.DescrizioneClasseDimensionale).Single());
            service.RemoveClasseDimensionale(classe);
            Assert.DoesNotContain(service.GetClasseDimensionale(), c => c.IDClasseDimensionale == classe.IDClasseDimensionale);
        }

        [Fact]
        public void AZoneWithoutCodeIsNotInsertedAndTheFailureIsLogged()
        {
            // No CodiceZona is set, so the insert fails, and the service logs the error instead of
            // throwing it.
            var zona = new Zona { DescrizioneZona = "LT Senza codice", TipoZona = "S", IDMagazzino = 7303 };
            // Takes whatever earlier calls logged, so the next Take holds only this insert's
            // message.
            sql.Messages.Take();
            service.InsertZona(zona);
            Assert.NotEqual("", sql.Messages.Take());
            // The ID stays 0, and no zone lands in warehouse 7303.
            Assert.Equal(0, zona.IDZona);
            Assert.Empty(service.GetZona(7303));
        }
    }
}
