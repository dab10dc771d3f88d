/*
 * Checks multiple-order headers and lines, their locking, next document numbering and the generic
 * record locks of SqlServerService in company "MO". The Ordine helper numbers each header with
 * GetNextNumeroDocumento before inserting it. Reads join the customer and destination tables, and
 * header reads report whether the header is locked and by which workstation. Record locks are
 * keyed by menu and record ID, and a second lock on the same pair is refused and logged.
 */
using System;
using System.Linq;
using Elvelix.DataModel.DataBaseModel;
using Elvelix.DataServices;
using Xunit;

namespace Elvelix.Tests
{
    /// <summary>Multiple orders (headers, lines, their locks, next number) and generic record locks, in company "MO".</summary>
    [Collection("sql")]
    public class MultipleOrdersTests
    {
        readonly SqlStandIn sql;
        readonly SqlServerService service;
        public MultipleOrdersTests(SqlStandIn sql) { this.sql = sql; service = new SqlServerService("MO", sql.ConnectionString); }

        /// <summary>
        /// Builds and inserts a header of the given type for today, using the next number for that
        /// type. The insert fills IDOrdineMultiploTestate on the returned object.
        /// </summary>
        OrdineMultiploTestate Ordine(string tipo, string cliente)
        {
            var ordine = new OrdineMultiploTestate { CodiceAzienda = "MO", TipoDocumento = tipo, DataDocumento = DateTime.Today, Numero = service.GetNextNumeroDocumento(tipo), IDCliente = cliente, TotaleDocumento = 122.5m, Note = "prima", CodiceCausaleMagazzino = "CM", CodiceCausaleContabile = "CC" };
            service.InsertOrdineMultiploTestate(ordine);
            return ordine;
        }

        [Fact]
        public void AMultipleOrderIsSavedFoundUpdatedAndRemoved()
        {
            sql.Exec("INSERT INTO ANACLIFOR (codana, ragsoc, comune) VALUES ('MO01', 'Bianchi', 'Lucca')");
            sql.Exec("INSERT INTO ANACLIFORDES (codana, progressivo, ragsoc) VALUES ('MO01', 2, 'Deposito Bianchi')");
            // This MOA header is from an earlier year and has number 40. It does not count toward
            // numbering, so the first order this year gets 1.
            sql.Exec("INSERT INTO OrdineMultiploTestate (StatoRecord, TipoDocumento, CodiceAzienda, DataDocumento, Numero) VALUES ('1', 'MOA', 'MO', '20200105', 40)");
            var ordine = Ordine("MOA", "MO01");
            Assert.Equal(1, ordine.Numero);
            Assert.Equal(2, service.GetNextNumeroDocumento("MOA"));
            // A header dated tomorrow with no number. The read from today to today below leaves it
            // out.
            sql.Exec("INSERT INTO OrdineMultiploTestate (StatoRecord, TipoDocumento, CodiceAzienda, DataDocumento) VALUES ('1', 'MOA', 'MO', @p0)", DateTime.Today.AddDays(1));

            var letto = service.GetOrdineMultiploTestate(ordine.IDOrdineMultiploTestate);
            // Cliente comes from the ANACLIFOR row named by IDCliente.
            Assert.Equal(("1", "MO01", "Bianchi", 122.5m, "prima", DateTime.Today, "MOA"), (letto.StatoRecord, letto.IDCliente, letto.Cliente, letto.TotaleDocumento, letto.Note, letto.DataDocumento.Value, letto.TipoDocumento));
            // Right after the insert and read, the header counts as locked by this service's
            // workstation.
            Assert.Equal((true, service.WorkstationUtente), (letto.IsLocked, letto.LockedBy));
            var perData = service.GetOrdineMultiploTestate("MOA", DateTime.Today, DateTime.Today).Single();
            Assert.Equal((ordine.IDOrdineMultiploTestate, "CM", "CC"), (perData.IDOrdineMultiploTestate, perData.CodiceCausaleMagazzino, perData.CodiceCausaleContabile));
            var destinazione = service.GetDestinazioneOrdineMultiploTestate(ordine.IDOrdineMultiploTestate);
            // With no destination code set, the destination is the customer itself.
            Assert.Equal(("Bianchi", "Lucca", "MO01"), (destinazione.RagioneSociale, destinazione.Comune, destinazione.Codice));

            ordine.Note = "dopo"; ordine.TotaleDocumento = 200.25m; ordine.CodiceDestinazione = 2;
            service.UpdateOrdineMultiploTestate(ordine);
            letto = service.GetOrdineMultiploTestate(ordine.IDOrdineMultiploTestate);
            Assert.Equal(("dopo", 200.25m, 2), (letto.Note, letto.TotaleDocumento, letto.CodiceDestinazione));
            destinazione = service.GetDestinazioneOrdineMultiploTestate(ordine.IDOrdineMultiploTestate);
            // Destination 2 takes its name from the ANACLIFORDES row. The town, missing there,
            // still comes from the customer.
            Assert.Equal(("Deposito Bianchi", "Lucca", "MO01"), (destinazione.RagioneSociale, destinazione.Comune, destinazione.Codice));

            service.DeleteOrdineMultiploTestate(ordine);
            Assert.Null(service.GetOrdineMultiploTestate(ordine.IDOrdineMultiploTestate));
            Assert.Empty(service.GetOrdineMultiploTestate("MOA", DateTime.Today, DateTime.Today));
            // Once the header is deleted, the lock query returns null, not an unlocked result.
            Assert.Null(service.IsLockedOrdineMultiploTestate(ordine.IDOrdineMultiploTestate));
        }

        [Fact]
        public void AMultipleOrderIsLockedByThisWorkstationAndUnlocked()
        {
            var ordine = Ordine("MOB", "MO02");
            // After unlocking, IsLocked is false and LockedBy is an empty string, not null.
            service.UnLockOrdineMultiploTestate(ordine);
            Assert.Equal((false, ""), (service.IsLockedOrdineMultiploTestate(ordine.IDOrdineMultiploTestate).IsLocked, service.IsLockedOrdineMultiploTestate(ordine.IDOrdineMultiploTestate).LockedBy));
            service.LockOrdineMultiploTestate(ordine);
            var blocco = service.IsLockedOrdineMultiploTestate(ordine.IDOrdineMultiploTestate);
            Assert.Equal((true, service.WorkstationUtente), (blocco.IsLocked, blocco.LockedBy));
            // A null order does not throw.
            service.UnLockOrdineMultiploTestate(null);
        }

        [Fact]
        public void MultipleOrderLinesAreSavedReadUpdatedAndRemoved()
        {
            var ordine = Ordine("MOC", "MO03");
            var righe = new[] { "MOC1", "MOC2" }.Select(a => new OrdineMultiploMovimenti { IDOrdineMultiploTestate = ordine.IDOrdineMultiploTestate, CodiceAzienda = "MO", Data = DateTime.Today, CodiceInternoArticolo = a, Descrizione = "riga " + a, PezziTotale = 12.5m, Prezzo = 1.25m, IDLotto = 7, IDFornitore = "F1" }).ToList();
            righe.ForEach(service.InsertOrdineMultiploMovimenti);
            var lette = service.GetOrdineMultiploMovimenti(ordine.IDOrdineMultiploTestate);
            // Lines come back in insertion order, matched by the IDs that each insert filled.
            Assert.Equal(righe.Select(r => r.IDOrdineMultiploMovimenti), lette.Select(r => r.IDOrdineMultiploMovimenti));
            Assert.Equal(("1", ordine.IDOrdineMultiploTestate, "MOC1", "riga MOC1", 12.5m, 1.25m, 7, "F1", DateTime.Today), (lette[0].StatoRecord, lette[0].IDOrdineMultiploTestate, lette[0].CodiceInternoArticolo, lette[0].Descrizione, lette[0].PezziTotale, lette[0].Prezzo, lette[0].IDLotto, lette[0].IDFornitore, lette[0].Data.Value));

            righe[0].PezziTotale = 30m; righe[0].Descrizione = "cambiata";
            service.UpdateOrdineMultiploMovimenti(righe[0]);
            service.DeleteOrdineMultiploMovimenti(righe[1]);
            var rimasta = service.GetOrdineMultiploMovimenti(ordine.IDOrdineMultiploTestate).Single();
            Assert.Equal((30m, "cambiata"), (rimasta.PezziTotale, rimasta.Descrizione));
            rimasta.Descrizione = null;
            service.UpdateOrdineMultiploMovimenti(rimasta);
            // A null description is stored and read back as an empty string.
            Assert.Equal("", service.GetOrdineMultiploMovimenti(ordine.IDOrdineMultiploTestate).Single().Descrizione);
        }

        [Fact]
        public void ARecordLockHoldsUntilRemovedAndASecondOneIsRefused()
        {
            // The lock names menu 9301 and user 9301, so both rows are seeded and IDUtente is set
            // on the service first.
            sql.Exec("INSERT INTO Menu (IDMenu, Menu) VALUES (9301, 'Ordini MO')");
            sql.Exec("INSERT INTO Utente (IDUtente, Cognome, Nome) VALUES (9301, 'Verdi', 'Anna')");
            service.IDUtente = 9301;
            service.AddLock(9301, 77, "anna", "");
            // The lock covers only record 77 of menu 9301; record 78 stays free.
            Assert.True(service.RecordLocked(9301, 77));
            Assert.False(service.RecordLocked(9301, 78));

            sql.Messages.Take();
            // A second lock on the same menu and record is refused. Nothing is thrown, and a
            // message is logged.
            service.AddLock(9301, 77, "anna", "admin");
            Assert.NotEmpty(sql.Messages.Take());
            // RemoveLock frees the pair, after which RecordLocked reports false.
            service.RemoveLock(9301, 77);
            Assert.False(service.RecordLocked(9301, 77));
        }
    }
}
