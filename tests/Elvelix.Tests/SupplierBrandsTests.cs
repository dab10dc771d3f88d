/*
 * Checks how supplier contracts for a brand line (rows in forlinee) are read back through
 * SqlServerService on the database shared by the "sql" collection. Each test inserts its brand,
 * line and document type through the service. It then writes the customer, supplier and contract
 * rows with raw SQL through the fixture's Exec. Finally it reads the results back with the
 * service's query methods.
 */
using System.Linq;
using Elvelix.DataModel.DataBaseModel;
using Elvelix.DataServices;
using Xunit;

namespace Elvelix.Tests
{
    [Collection("sql")]
    public class SupplierBrandsTests
    {
        readonly SqlStandIn sql;
        readonly SqlServerService service;
        /// <summary>
        /// xUnit passes in the collection's SqlStandIn. The service gets "SB" as its first
        /// argument, the same value written into CLIENTI.codazienda below.
        /// </summary>
        public SupplierBrandsTests(SqlStandIn sql) { this.sql = sql; service = new SqlServerService("SB", sql.ConnectionString); }

        [Fact]
        public void ASupplierContractOfABrandLineIsEnabledAndGivesTheDocumentTypeOfItsCustomers()
        {
            var marchio = new Marchio { Descrizione = "SB Marchio" };
            service.InsertMarchio(marchio);
            var linea = new LineeMarchio { Descrizione = "SB Linea", IDMarchio = marchio.IDMarchio };
            service.InsertLineeMarchio(linea);
            var tipo = new TipoDocumento { Descrizione = "SB Bolla" };
            service.InsertTipoDocumento(tipo);
            sql.Exec($@"UPDATE tabmarchi SET CodGru = 'G1' WHERE id = {marchio.IDMarchio};
                INSERT INTO ANACLIFOR (codana, ragsoc) VALUES ('SB0001', 'SB Cliente'), ('SB0002', 'SB Fornitore');
                INSERT INTO ANACLIFORDES (codana, progressivo) VALUES ('SB0001', 1);
                INSERT INTO CLIENTI (codice, codazienda, IDLinea, idtabtipodoc) VALUES ('1SB0001', 'SB', {linea.IDLineeMarchio}, {tipo.IDTipoDocumento});
                INSERT INTO forlinee (StatoRecord, idlinea, idmarchio, idtipodoc, idarticolo, idfornitore)
                    VALUES ('0', {linea.IDLineeMarchio}, {marchio.IDMarchio}, {tipo.IDTipoDocumento}, 'SBART', '2SB0002')");
            // Here Exec returns the single selected value. The cast assumes that 'SBART' matches
            // only this contract row.
            int contratto = (int)sql.Exec("SELECT id FROM forlinee WHERE idarticolo = 'SBART'");

            // The contract was inserted with StatoRecord '0', so it is not listed until
            // AbilitaContrattiFornitore runs on its id.
            Assert.Empty(service.GetFornitoreMarchioLinea(marchio.IDMarchio, linea.IDLineeMarchio));
            service.AbilitaContrattiFornitore(contratto);
            var fml = Assert.Single(service.GetFornitoreMarchioLinea(marchio.IDMarchio, linea.IDLineeMarchio));
            // The supplier is stored as '2SB0002' in forlinee but comes back with Codice 'SB0002'
            // and the name from its ANACLIFOR row.
            Assert.Equal(new object[] { marchio.IDMarchio, "SB Marchio", linea.IDLineeMarchio, marchio.IDMarchio, "SB Linea", "SB0002", "SB Fornitore" },
                new object[] { fml.Marchio.IDMarchio, fml.Marchio.Descrizione, fml.LineeMarchio.IDLineeMarchio, fml.LineeMarchio.IDMarchio, fml.LineeMarchio.Descrizione, fml.Fornitore.Codice, fml.Fornitore.RagioneSociale });

            var ml = service.GetMarchioLinea("1SB0001");
            Assert.Equal($"{marchio.IDMarchio} SB Marchio {linea.IDLineeMarchio} SB Linea", $"{ml.Marchio.IDMarchio} {ml.Marchio.Descrizione} {ml.LineeMarchio.IDLineeMarchio} {ml.LineeMarchio.Descrizione}");

            var inGriglia = service.GetTipoDocumentoArticoloInGriglia("SBART", "1SB0001");
            // CodiceGruppo 'G1' comes from the CodGru set on tabmarchi above. IDFornitore keeps
            // the full '2SB0002' of the contract.
            Assert.Equal($"{tipo.IDTipoDocumento} SB Bolla G1 2SB0002", $"{inGriglia.IDTipoDocumento} {inGriglia.Descrizione} {inGriglia.CodiceGruppo} {inGriglia.IDFornitore}");
            Assert.Equal(tipo.IDTipoDocumento, service.GetTipoDocumentoArticoloInGriglia("SBART", "1SB0001", 1).IDTipoDocumento);
            // With a third argument of 1 the document type is still found. With 9 the result is
            // null and nothing is thrown.
            Assert.Null(service.GetTipoDocumentoArticoloInGriglia("SBART", "1SB0001", 9));
            Assert.Null(service.GetTipoDocumentoArticoloInGriglia("ALTRO", "1SB0001"));
            Assert.Equal("SB Bolla", service.GetTipoDocumentoCliente("1SB0001").Descrizione);
        }

        [Fact]
        public void AContractWithoutSupplierIsListedWithoutSupplier()
        {
            var marchio = new Marchio { Descrizione = "SB Senza" };
            service.InsertMarchio(marchio);
            var linea = new LineeMarchio { Descrizione = "SB Senza", IDMarchio = marchio.IDMarchio };
            service.InsertLineeMarchio(linea);
            // Unlike the first test's row, this one has StatoRecord '1' and no idfornitore, so it
            // is listed at once with a null Fornitore.
            sql.Exec($"INSERT INTO forlinee (StatoRecord, idlinea, idmarchio) VALUES ('1', {linea.IDLineeMarchio}, {marchio.IDMarchio})");
            // Empties the fixture's message store, so the later check sees only what the read
            // logged. An empty string there means nothing was logged.
            sql.Messages.Take();
            Assert.Null(Assert.Single(service.GetFornitoreMarchioLinea(marchio.IDMarchio, linea.IDLineeMarchio)).Fornitore);
            Assert.Equal("", sql.Messages.Take());
        }
    }
}
