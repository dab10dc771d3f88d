/*
 * Tests the export reads of SqlServerService for company "EX". It seeds a customer, a destination,
 * an article with a supplier code, and a supplier link. It then inserts one note header with one
 * line through the service and reads them back through the header, line, general and customer
 * exporters, each filtered by date range, supplier or movement type.
 */
using System;
using System.Linq;
using Elvelix.DataModel.DataBaseModel;
using Elvelix.DataServices;
using Xunit;

namespace Elvelix.Tests
{
    /// <summary>Exporters: e-mail settings, note headers, lines and notes of a supplier, customers, in company "EX".</summary>
    [Collection("sql")]
    public class ExportersTests
    {
        readonly SqlStandIn sql;
        readonly SqlServerService service;
        public ExportersTests(SqlStandIn sql) { this.sql = sql; service = new SqlServerService("EX", sql.ConnectionString); }

        [Fact]
        public void TheEmailExporterOfASupplierAndDocumentTypeIsFound()
        {
            sql.Exec("INSERT INTO EmailExporter (TipoDocumento, IDFornitore, Programma, PathFile, NomeFile, CodiceDestinatario, TipoEsportazione) VALUES ('EXD', '2EX01', 'mail.exe', '/tmp', 'ord.csv', 'a@b.it', 'CSV')");
            var e = service.GetEmailExporter("2EX01", "EXD");
            Assert.Equal(("EXD", "2EX01", "mail.exe", "/tmp", "ord.csv", "a@b.it", "CSV"), (e.TipoDocumento, e.IDFornitore, e.Programma, e.PathFile, e.NomeFile, e.CodiceDestinatario, e.TipoEsportazione));
            // Another document type for the same supplier gives null.
            Assert.Null(service.GetEmailExporter("2EX01", "EXB"));
        }

        [Fact]
        public void TheNotesOfASupplierAndTheCustomersAreExportedThroughTheirProcedures()
        {
            sql.Exec("INSERT INTO ANACLIFOR (codana, ragsoc, comune, cap, indirizzo, provincia, partitaiva, telefono) VALUES ('EX01', 'Cliente EX', 'Pisa', '56100', 'via Roma 1', 'PI', 'IT01', '050')");
            sql.Exec("INSERT INTO ANACLIFORDES (codana, progressivo, ragsoc, comune, IDAgente) VALUES ('EX01', 1, 'Dest EX', 'Siena', 'AG1')");
            sql.Exec("INSERT INTO ARTANAG (codiceint, codice, descrizione) VALUES ('EXA1', 'E-1', 'Olio')");
            sql.Exec("INSERT INTO artforn (codiceintart, codiceforn, codiceartforn) VALUES ('EXA1', 'EXF', 'F-9')");
            sql.Exec("INSERT INTO CLIENTI (codice, codazienda) VALUES ('1EX01', 'EX')");
            // Links supplier EXF to customer EX01, which the customer exporter needs to list that
            // customer for EXF.
            sql.Exec("INSERT INTO fordes (idfornitore, idcliente) VALUES ('EXF', 'EX01')");
            var nota = new NoteTestate { Data = new DateTime(2032, 5, 10), CodiceClienteFornitore = "1EX01", CodiceDestinazione = 1, CodiceFornitore = "EXF", NumeroBollaFornitore = 12, DataConsegna = new DateTime(2032, 5, 12), CodiceAgente = "AG1" };
            // InsertNoteTestate fills CodiceOrdine and Numero on the object, so it must run before
            // the line that takes nota.CodiceOrdine.
            service.InsertNoteTestate(nota);
            service.InsertNoteMovimenti(new NoteMovimenti { CodiceInternoArticolo = "EXA1", QuantitaTotale = 24, QuantitaCartoni = 2, UnitaMisura = "PZ", CausaleRiga = "V", PrezzoNetto = 1.5, CodiceIva = "22", CodiceInternoOrdine = nota.CodiceOrdine, CodiceAzienda = "EX" });
            DateTime dal = new DateTime(2032, 5, 1), al = new DateTime(2032, 5, 31);

            var testata = service.GetNoteTestateExporter(dal, al, "EXF").Single();
            // NumeroRiga carries the order code, CodiceOrdine carries the note number as text, and
            // the delivery note number comes back as the string "12".
            Assert.Equal((nota.CodiceOrdine, nota.Numero.ToString(), "12", new DateTime(2032, 5, 12)), (testata.NumeroRiga, testata.CodiceOrdine, testata.NumeroBollaFornitore, testata.DataConsegna));
            // The customer code is the CLIENTI code 1EX01, while name and postal code come from
            // registry row EX01 and the destination fields from progressive 1.
            Assert.Equal(("1EX01", "Cliente EX", "56100", "Dest EX", "Siena"), (testata.Cliente.Codice, testata.Cliente.RagioneSociale, testata.Cliente.Cap, testata.DestinazioneCliente.RagioneSociale, testata.DestinazioneCliente.Comune));
            Assert.Empty(service.GetNoteTestateExporter(dal, al, "EXZ"));

            var riga = service.GetNoteMovimentiExporter(nota.CodiceOrdine.ToString()).Single();
            // The supplier's own article code F-9 comes from artforn.
            Assert.Equal(("F-9", "Olio", 24.0, 2.0, "PZ"), (riga.CodiceArticoloFornitore, riga.DescrizioneArticolo, riga.TotalePezzi, riga.Colli, riga.UM));

            var generale = service.GetNoteExporter(dal, al, "EXF", "V").Single();
            // ValoreVenduto is 24 pieces times the net price of 1.5, which is 36.
            Assert.Equal(("E-1", 24.0, "V", "22", 36m, "AG1"), (generale.CodiceArticolo, generale.Pezzi, generale.TipoMovimento, generale.IvaArticolo, generale.ValoreVenduto, generale.CodiceAgente));
            Assert.Equal(("1EX01", "1", "IT01", "050", "Siena", new DateTime(2032, 5, 10)), (generale.CodiceCliente, generale.CodiceClienteDestinazione, generale.Cliente.PartitaIva, generale.Cliente.Telefono, generale.DestinazioneCliente.Comune, generale.DataOrdine));
            // The only line has movement type V, so filtering on R gives nothing.
            Assert.Empty(service.GetNoteExporter(dal, al, "EXF", "R"));

            var cliente = service.GetAnagraficaClientiExporter("EXF").Single();
            // NumeroRiga holds the CLIENTI code 1EX01.
            Assert.Equal(("1EX01", "EX01", "Cliente EX", "via Roma 1", "AG1"), (cliente.NumeroRiga, cliente.Cliente.Codice, cliente.Cliente.RagioneSociale, cliente.Cliente.Indirizzo, cliente.CodiceAgente));
            // An empty supplier code does not filter, and EX01 is among the results.
            Assert.Contains(service.GetAnagraficaClientiExporter(""), c => c.Cliente.Codice == "EX01");
            Assert.Empty(service.GetAnagraficaClientiExporter("EXZ"));
        }
    }
}
