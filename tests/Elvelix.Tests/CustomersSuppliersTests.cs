/*
 * Tests how SqlServerService reads customers, suppliers, agents and delivery destinations for
 * company "CS", and how it updates supplier-destination links. The constructor seeds, once per
 * process, one customer CS0001 with two incomplete destinations, one supplier CS0002, one agent,
 * and a link from the supplier to destination 1. The tests check how missing destination fields
 * are filled or left, and that a failed connection gives null plus a message instead of an
 * exception.
 */
using System.Linq;
using Elvelix.DataServices;
using Xunit;

namespace Elvelix.Tests
{
    [Collection("sql")]
    public class CustomersSuppliersTests
    {
        readonly SqlStandIn sql;
        readonly SqlServerService service;
        /// <summary>
        /// Static, so the seed survives the new instance xUnit creates for every test and runs only
        /// once.
        /// </summary>
        static bool inseriti;

        public CustomersSuppliersTests(SqlStandIn sql)
        {
            this.sql = sql;
            service = new SqlServerService("CS", sql.ConnectionString);
            if (inseriti) return;
            inseriti = true;
            // CLIENTI and FORNITO use the registry code with a leading 1 or 2. Destination 1 has a
            // trailing space in its name, a padded phone and no province; destination 2 has only
            // an address and a town.
            sql.Exec(@"
                INSERT INTO ANACLIFOR (codana, partitaiva, ragsoc, indirizzo, cap, comune, provincia, telefono, email, Sito) VALUES
                    ('CS0001', '0101', 'CS Rossi', 'Via A 1', '70100', 'Bari', 'BA', '080', 'r@cs.it', 'cs.it'),
                    ('CS0002', '0202', 'CS Fornitore', 'Via F 2', '20100', 'Milano', 'MI', '02', NULL, NULL);
                INSERT INTO CLIENTI (codice, codazienda, IDLinea) VALUES ('1CS0001', 'CS', 7);
                INSERT INTO FORNITO (codice) VALUES ('2CS0002');
                INSERT INTO TABAGENTI (codice, nome) VALUES ('CSAG1', 'CS Agente');
                INSERT INTO ANACLIFORDES (codana, progressivo, ragsoc, indirizzo, cap, comune, provincia, IDLinea, Gchiusura, IDAgente, telefono) VALUES
                    ('CS0001', 1, 'CS Rossi Deposito ', 'Via B 2', '70026', 'Modugno', NULL, 7, 3, 'CSAG1', ' 080 '),
                    ('CS0001', 2, NULL, 'Via C 3', NULL, 'Bitonto', 'BA', NULL, NULL, NULL, NULL);
                INSERT INTO fordes (idfornitore, idcliente, iddest, stato, codicedelforn) VALUES ('CS0002', 'CS0001', 1, 'A', 'X1')");
        }

        [Fact]
        public void CustomersSuppliersAndAgentsAreListedAndFound()
        {
            Assert.Contains(service.GetAnagraficaClienti(), a => a.Codice == "CS0001");
            Assert.DoesNotContain(service.GetAnagraficaClienti(), a => a.Codice == "CS0002");
            // Suppliers are told apart by their FORNITO row, so only CS0002 is listed.
            Assert.Equal(new[] { "CS0002" }, service.GetAnagraficaFornitori().Where(a => a.Codice.StartsWith("CS")).Select(a => a.Codice));
            Assert.Equal(new[] { "CS0001", "CS0002" }, service.GetAnagrafica().Where(a => a.Codice.StartsWith("CS")).Select(a => a.Codice).OrderBy(c => c));
            Assert.Equal("CS Agente", service.GetAnagraficaAgenti().Single(a => a.Codice == "CSAG1").RagioneSociale);
            // The supplier is found by its prefixed code; the customer's code with the supplier
            // prefix gives null.
            Assert.Equal("CS Fornitore", service.GetAnagraficaFornitore("2CS0002").RagioneSociale);
            Assert.Null(service.GetAnagraficaFornitore("2CS0001"));

            var cliente = service.GetAnagrafica("CS0001");
            // Fax was never seeded and stays null.
            Assert.Equal(new[] { "0101", "CS Rossi", "Via A 1", "70100", "Bari", "BA", "080", null, "r@cs.it", "cs.it" },
                new[] { cliente.PartitaIva, cliente.RagioneSociale, cliente.Indirizzo, cliente.Cap, cliente.Comune, cliente.Provincia, cliente.Telefono, cliente.Fax, cliente.Email, cliente.Sito });
            Assert.Null(service.GetAnagrafica("CS9999"));
        }

        [Fact]
        public void DestinationsOfACustomerAreReadWithTheCustomerFieldsInTheGaps()
        {
            var deposito = service.GetAnagraficaDestinazioni("CS0001", "1");
            // The name comes back trimmed, the phone keeps its spaces, a null province becomes "",
            // and line and closing day come back as the doubles 7.0 and 3.0.
            Assert.Equal(new object[] { "CS0001", 1, "CS Rossi Deposito", "Via B 2", "", " 080 ", 7.0, 3.0, "CSAG1" },
                new object[] { deposito.CodiceAnagrafica, deposito.Progressivo, deposito.RagioneSociale, deposito.Indirizzo, deposito.Provincia, deposito.Telefono, deposito.IDLinea, deposito.GiornoChiusura, deposito.IDAgente });
            Assert.Equal(2, service.GetAnagraficaDestinazioni("CS0001", "2").Progressivo);
            // A null progressive still returns a destination row, not null.
            Assert.NotNull(service.GetAnagraficaDestinazioni("CS0001", null));
            Assert.Null(service.GetAnagraficaDestinazioni("CS0001", "9"));

            // Progressive "0" returns the customer's own registry data.
            var sede = service.GetClienteDestinazioni("CS0001", "0");
            Assert.Equal("CS Rossi|Via A 1|Bari|BA|70100", string.Join("|", sede.RagioneSociale, sede.Indirizzo, sede.Comune, sede.Provincia, sede.Cap));
            var presso = service.GetClienteDestinazioni("CS0001", "1");
            // Destination 1 has no province, so the customer's BA fills the gap.
            Assert.Equal("CS Rossi Deposito|Via B 2|Modugno|BA|70026", string.Join("|", presso.RagioneSociale, presso.Indirizzo, presso.Comune, presso.Provincia, presso.Cap));
        }

        [Fact]
        public void SuppliersPerDestinationAreListedAndUpdated()
        {
            var righe = service.GetFornitoriClienteDestinazioni("CS0001");
            // Destination 2 comes first. Its null name shows as the customer's "CS Rossi", and it
            // has no supplier; destination 1 shows supplier CS0002.
            Assert.Equal(new[] { "2 CS Rossi  Via C 3", "1 CS Rossi Deposito  CS0002 Via B 2" },
                righe.Select(r => $"{r.AnagraficaDestinazioni.Progressivo} {r.AnagraficaDestinazioni.RagioneSociale} {r.Fornitore.Codice} {r.AnagraficaDestinazioni.Indirizzo}"));
            Assert.All(righe, r => Assert.Equal(7, r.LineeMarchio.IDLineeMarchio));
            // A destination with no fordes row has no link object.
            Assert.Null(righe[0].FornitoreDestinazione);
            var legame = righe[1].FornitoreDestinazione;
            Assert.Equal("CS0002 CS0001 1 A X1", $"{legame.IDFornitore} {legame.IDCliente} {legame.IDDestinazione} {legame.Stato} {legame.CodiceClienteDelFornitore}");
            Assert.Equal(righe.Select(r => r.AnagraficaDestinazioni.Progressivo), service.GetFornitoriClienteDestinazioniByLinea(7).Select(r => r.AnagraficaDestinazioni.Progressivo));

            legame.Stato = "S";
            legame.CodiceClienteDelFornitore = "X2";
            // The update is read back by customer and in the full list, matched on the link id.
            service.UpdateFornitoreDestinazione(legame);
            Assert.Equal("S X2", string.Join(" ", service.GetFornitoreDestinazione("CS0001").Select(f => f.Stato + " " + f.CodiceClienteDelFornitore)));
            Assert.Contains(service.GetFornitoreDestinazione(), f => f.IDFornitoreDestinazione == legame.IDFornitoreDestinazione && f.Stato == "S");
        }

        [Fact]
        public void AFailingLookupIsLoggedAndGivesNull()
        {
            // Port 1 on the local host has no server, and the 3-second timeout makes each attempt
            // fail quickly.
            var spento = new SqlServerService("CS", "Data Source=127.0.0.1,1;Initial Catalog=evnorel;User ID=sa;Password=sa;Pooling=false;Connect Timeout=3");
            sql.Messages.Take();
            Assert.Null(spento.GetAnagraficaClienti());
            Assert.Null(spento.GetAnagraficaDestinazioni("CS0001", "1"));
            // Each failed lookup adds a message, and the waiting messages arrive joined by '|', so
            // two failures give two parts.
            Assert.Equal(2, sql.Messages.Take().Split('|').Length);
        }
    }
}
