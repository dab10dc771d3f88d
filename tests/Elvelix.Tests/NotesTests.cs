/*
 * Checks note headers and lines, note destinations, commitment headers and lines, and the cut
 * count of SqlServerService in company "NT". Inserting a header fills its CodiceOrdine and Numero.
 * Lines and lookups then key on that CodiceOrdine, and IDDocumentoRiferimento links a note or
 * commitment to a multiple order. GetTotaleTagli compares a commitment's lines with a note's lines
 * by article. Failed reads log a message and return null or 0, while a failed commitment insert
 * throws.
 */
using System;
using System.Linq;
using Elvelix.DataModel.DataBaseModel;
using Elvelix.DataServices;
using Xunit;

namespace Elvelix.Tests
{
    /// <summary>Document notes (headers, lines, destination, cuts) and commitments, in company "NT".</summary>
    [Collection("sql")]
    public class NotesTests
    {
        readonly SqlStandIn sql;
        readonly SqlServerService service;
        public NotesTests(SqlStandIn sql) { this.sql = sql; service = new SqlServerService("NT", sql.ConnectionString); }

        /// <summary>
        /// Inserts a note header for the given customer code and destination, optionally linked to
        /// a multiple order. The insert fills CodiceOrdine and Numero on the returned object.
        /// </summary>
        NoteTestate Nota(string codclifor, int coddes, long idMultiplo = 0)
        {
            var nota = new NoteTestate { Data = new DateTime(2026, 3, 2), CodiceClienteFornitore = codclifor, CodiceDestinazione = coddes, DataConsegna = new DateTime(2026, 3, 9), IDDocumentoRiferimento = idMultiplo };
            service.InsertNoteTestate(nota);
            return nota;
        }

        [Fact]
        public void NoteHeaderAndLinesAreSavedReadAndUpdated()
        {
            var nota = Nota("1NT001", 2, 9101);
            var altra = Nota("1NT001", 0);
            // Numbers follow one another: the second note gets the first note's number plus one.
            Assert.Equal(nota.Numero + 1, altra.Numero);

            var letta = service.GetNoteTestate(nota.CodiceOrdine);
            Assert.Equal(new DateTime(2026, 3, 2), letta.Data);
            Assert.Equal(new DateTime(2026, 3, 9), letta.DataConsegna);
            Assert.Equal(("1NT001", 2, nota.Numero), (letta.CodiceClienteFornitore, letta.CodiceDestinazione, letta.Numero));
            Assert.Equal(nota.CodiceOrdine, service.GetNoteTestateByOrdineMultiplo(9101).Single().CodiceOrdine);
            // Looking up reference 0 returns nothing, even though the second note carries 0.
            Assert.Empty(service.GetNoteTestateByOrdineMultiplo(0));
            // A CodiceOrdine well past both new notes gives null.
            Assert.Null(service.GetNoteTestate(altra.CodiceOrdine + 1000));

            var riga = new NoteMovimenti { Data = nota.Data, CodiceInternoArticolo = "NT1", PezziXCartoni = 6, QuantitaCartoni = 2, QuantitaTotale = 12.5, CodiceInternoOrdine = nota.CodiceOrdine, CodiceAzienda = "NT" };
            service.InsertNoteMovimenti(riga);
            // This line carries only article, order and company and is not stored: the read below
            // finds exactly one line.
            service.InsertNoteMovimenti(new NoteMovimenti { CodiceInternoArticolo = "NT??", CodiceInternoOrdine = nota.CodiceOrdine, CodiceAzienda = "NT" });
            var righe = service.GetNoteMovimenti(nota.CodiceOrdine);
            // CodiceInternoOrdine is a double on the line model, hence the cast.
            Assert.Equal((riga.IDNoteMovimenti, "NT1", 6.0, 12.5, (double)nota.CodiceOrdine),
                (righe.Single().IDNoteMovimenti, righe[0].CodiceInternoArticolo, righe[0].PezziXCartoni, righe[0].QuantitaTotale, righe[0].CodiceInternoOrdine));

            riga.QuantitaTotale = 24.5; riga.QuantitaCartoni = 4;
            service.UpdateNoteMovimenti(riga);
            Assert.Equal((24.5, 4.0), (service.GetNoteMovimenti(nota.CodiceOrdine)[0].QuantitaTotale, service.GetNoteMovimenti(nota.CodiceOrdine)[0].QuantitaCartoni));
        }

        [Fact]
        public void TheDestinationOfANoteFallsBackFieldByFieldToTheCustomer()
        {
            sql.Exec("INSERT INTO ANACLIFOR (codana, ragsoc, comune, provincia) VALUES ('NT002', 'Rossi', 'Pisa', 'PI')");
            sql.Exec("INSERT INTO ANACLIFORDES (codana, progressivo, ragsoc, comune) VALUES ('NT002', 3, 'Magazzino Rossi', 'Cascina')");
            // The note's customer code is the ANACLIFOR key with a leading 1. Destination 3
            // supplies name and town, and the province, blank there, falls back to the customer's.
            // Codice returns the note's code with the prefix.
            var d = service.GetDestinazioneNota(Nota("1NT002", 3).CodiceOrdine);
            Assert.Equal(("Magazzino Rossi", "Cascina", "PI", "1NT002"), (d.RagioneSociale, d.Comune, d.Provincia, d.Codice));
            // Destination 0 uses the customer's own name and town.
            d = service.GetDestinazioneNota(Nota("1NT002", 0).CodiceOrdine);
            Assert.Equal(("Rossi", "Pisa"), (d.RagioneSociale, d.Comune));
            // With a leading 2 instead of 1, no customer is found and the destination is null.
            Assert.Null(service.GetDestinazioneNota(Nota("2NT002", 0).CodiceOrdine));
        }

        [Fact]
        public void CommitmentHeaderTotalsAndLinesAreSavedReadAndRemoved()
        {
            var impegno = new ImpegniTestate { Data = new DateTime(2026, 3, 3), CodiceClienteFornitore = "1NT003", IDDocumentoRiferimento = 9102, Note = "urgente" };
            // The insert fills CodiceOrdine and Numero; the totals are written afterwards by a
            // separate call.
            service.InsertImpegnoTestate(impegno);
            impegno.TotaleFattura = 122.5; impegno.TotaleIva = 22; impegno.Peso = 7.25;
            service.UpdateImpegniTestateTotali(impegno);
            var letto = service.GetImpegniTestateByIDDocumentoMultiplo(9102).Single();
            // CodiceAzienda was never set on the object and comes back as the service's company,
            // "NT".
            Assert.Equal((impegno.CodiceOrdine, impegno.Numero, "NT", "1NT003", "urgente", 9102L), (letto.CodiceOrdine, letto.Numero, letto.CodiceAzienda, letto.CodiceClienteFornitore, letto.Note, letto.IDDocumentoRiferimento));
            Assert.Equal((122.5, 22.0, 7.25, new DateTime(2026, 3, 3)), (letto.TotaleFattura, letto.TotaleIva, letto.Peso, letto.Data.Value));

            var righe = new[] { "NT3A", "NT3B" }.Select(a => new ImpegniMovimenti { CodiceInternoArticolo = a, QuantitaTotale = 10, QuantitaSconto = 2, CausaleRiga = "V", CausaleAnnRiga = "A", CodiceInternoOrdine = impegno.CodiceOrdine, CodiceAzienda = "NT" }).ToList();
            righe.ForEach(service.InsertImpegnoMovimenti);
            var lette = service.GetImpegnoMovimenti(impegno.CodiceOrdine);
            Assert.Equal(righe.Select(r => r.ID), lette.Select(r => r.ID));
            Assert.Equal(("NT3A", 10.0, 2, "V", "A", impegno.CodiceOrdine), (lette[0].CodiceInternoArticolo, lette[0].QuantitaTotale, lette[0].QuantitaSconto, lette[0].CausaleRiga, lette[0].CausaleAnnRiga, lette[0].CodiceInternoOrdine));

            // Lines are deleted by ID, and the header by CodiceOrdine.
            service.DeleteImpegnoMovimenti(righe[0].ID);
            Assert.Equal("NT3B", service.GetImpegnoMovimenti(impegno.CodiceOrdine).Single().CodiceInternoArticolo);
            service.DeleteImpegnoTestate(impegno.CodiceOrdine);
            Assert.Empty(service.GetImpegniTestateByIDDocumentoMultiplo(9102));
        }

        [Fact]
        public void GetTotaleTagliCountsTheCommittedLinesTheNoteDoesNotCover()
        {
            // The commitment has NT4A, NT4B and NT4C at 10 each. The note below covers NT4A fully
            // (10), covers NT4B partly (4) and lacks NT4C.
            var impegno = new ImpegniTestate { Data = new DateTime(2026, 3, 4) };
            service.InsertImpegnoTestate(impegno);
            foreach (var a in new[] { "NT4A", "NT4B", "NT4C" })
                service.InsertImpegnoMovimenti(new ImpegniMovimenti { CodiceInternoArticolo = a, QuantitaTotale = 10, CodiceInternoOrdine = impegno.CodiceOrdine, CodiceAzienda = "NT" });
            var nota = Nota("1NT004", 0);
            service.InsertNoteMovimenti(new NoteMovimenti { CodiceInternoArticolo = "NT4A", QuantitaTotale = 10, CodiceInternoOrdine = nota.CodiceOrdine, CodiceAzienda = "NT" });
            service.InsertNoteMovimenti(new NoteMovimenti { CodiceInternoArticolo = "NT4B", QuantitaTotale = 4, CodiceInternoOrdine = nota.CodiceOrdine, CodiceAzienda = "NT" });

            sql.Messages.Take();
            // NT4B, short by 6, and NT4C, missing, count once each, giving 2. NT4A is fully
            // covered and not counted.
            Assert.Equal(2, service.GetTotaleTagli(nota.CodiceOrdine, impegno.CodiceOrdine));
            // Nothing was logged, so the count came from a query that succeeded.
            Assert.Equal("", sql.Messages.Take());
        }

        [Fact]
        public void AFailingReadIsLoggedWithTheMessageBoxAndGivesNull()
        {
            // The test expects every call through this connection string to fail.
            var spento = new SqlServerService("NT", "Data Source=127.0.0.1,1;Connect Timeout=2;User ID=sa;Password=sa;Pooling=false");
            sql.Messages.Take();
            Assert.Null(spento.GetNoteTestate(1));
            Assert.Null(spento.GetNoteMovimenti(1));
            Assert.Equal(0, spento.GetTotaleTagli(1, 1));
            // Three '|'-separated parts: one message for each failing call above.
            Assert.Equal(3, sql.Messages.Take().Split('|').Length);
            // Unlike the reads, a failing commitment insert lets the SqlException through.
            Assert.ThrowsAny<System.Data.SqlClient.SqlException>(() => spento.InsertImpegnoTestate(new ImpegniTestate()));
        }
    }
}
