/*
 * Checks that operators and their groups are read, that an access is counted and that a password
 * is updated, all through SqlServerService against the database of the shared "sql" collection.
 * The constructor runs once for each test and seeds group 9401 and user 9401 in company "OP",
 * while the database stays the same for the whole collection. The service is bound to the
 * workstation value "OP-PC / luca", and the last-user lookup depends on that value.
 */
using System;
using System.Linq;
using Elvelix.DataServices;
using Xunit;

namespace Elvelix.Tests
{
    /// <summary>Operators and their groups: login data, last user of the workstation, access and password updates.</summary>
    [Collection("sql")]
    public class OperatorsTests
    {
        readonly SqlServerService service;
        public OperatorsTests(SqlStandIn sql)
        {
            service = new SqlServerService("OP", sql.ConnectionString) { WorkstationUtente = "OP-PC / luca" };
            // The IF NOT EXISTS guard keeps the second test's constructor from inserting group and
            // user 9401 a second time.
            sql.Exec("IF NOT EXISTS (SELECT 1 FROM Gruppo WHERE IDGruppo = 9401) BEGIN " +
                "INSERT INTO Gruppo (IDGruppo, Gruppo, Livello) VALUES (9401, 'Magazzinieri', 2); " +
                "INSERT INTO Utente (IDUtente, IDGruppo, Utente, Password, Cognome, Nome, NumeroAccessi, Livello, Azienda) VALUES (9401, 9401, 'u-enc', 'p-enc', 'Neri', 'Luca', 3, 2.5, 'OP') END");
        }

        [Fact]
        public void TheLoginDataOfAnOperatorAndHisGroupAreRead()
        {
            var op = service.GetOperatore(9401);
            Assert.Equal((9401, 9401, "Neri", "u-enc", "p-enc", 2.5, "OP"), (op.IDOperatore, op.IDGruppo, op.Cognome, op.Utente, op.Password, op.Livello, op.Azienda));
            // 9499 is never seeded, so a missing operator or group comes back as null rather than
            // as an exception.
            Assert.Null(service.GetOperatore(9499));
            Assert.Contains(service.GetOperatori(), o => o.IDOperatore == 9401 && o.Cognome == "Neri");
            var gruppo = service.GetGruppoUtente(9401);
            Assert.Equal(("Magazzinieri", 2.0), (gruppo.Gruppo, gruppo.Livello));
            Assert.Null(service.GetGruppoUtente(9499));
        }

        [Fact]
        public void AnAccessIsCountedAndMakesTheOperatorTheLastUserOfTheWorkstation()
        {
            // The count is read first, not taken as the seeded 3, so the checks hold whatever
            // accesses an earlier call recorded.
            int accessi = service.GetOperatore(9401).NumeroAccessi;
            service.UpdateAccessoOperatore(9401);
            var op = service.GetOperatore(9401);
            Assert.Equal(accessi + 1, op.NumeroAccessi);
            // The access time must lie within one minute either side of the local clock.
            Assert.InRange(op.DataUltimoAccesso, DateTime.Now.AddMinutes(-1), DateTime.Now.AddMinutes(1));
            Assert.Equal(("Neri", "u-enc"), (service.GetUltimoUtenteLoggato().Cognome, service.GetUltimoUtenteLoggato().Utente));
            // With another workstation value the same lookup finds no last user, so the lookup is
            // tied to WorkstationUtente.
            service.WorkstationUtente = "OP-ALTRO";
            Assert.Null(service.GetUltimoUtenteLoggato());

            service.UpdatePassword(9401, "p-nuova");
            op = service.GetOperatore(9401);
            // accessi + 2 shows that UpdatePassword also counts an access. The next assertion
            // shows it also makes Neri the last user of the current workstation, "OP-ALTRO".
            Assert.Equal(("p-nuova", accessi + 2), (op.Password, op.NumeroAccessi));
            Assert.Equal("Neri", service.GetUltimoUtenteLoggato().Cognome);
        }
    }
}
