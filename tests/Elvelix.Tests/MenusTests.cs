/*
 * Checks how SqlServerService builds operator menus, management menus and fast functions from
 * Menu, Gruppo and FunzioneVeloce rows seeded once for company "01". The results show menus picked
 * by owner (group, own user or none), filtered by Finale and level, and ordered by Ordine or
 * Indice. The last tests update a menu's external program and show that reads against an
 * unreachable server log a message and return null.
 */
using System.Linq;
using Elvelix.DataModel.DataBaseModel;
using Elvelix.DataServices;
using Xunit;

namespace Elvelix.Tests
{
    [Collection("sql")]
    public class MenusTests
    {
        readonly SqlStandIn sql;
        readonly SqlServerService service;
        /// <summary>
        /// xUnit builds a new instance for each test, so this static flag keeps the seed to a
        /// single run per test process.
        /// </summary>
        static bool inseriti;

        public MenusTests(SqlStandIn sql)
        {
            this.sql = sql;
            service = new SqlServerService("01", sql.ConnectionString);
            if (inseriti) return;
            inseriti = true;
            // IDMenu, IDMenuPadre, Menu, Ordine, Finale, programmaesterno, IDGruppo, IDUtente, Controllo, livello
            sql.Exec(@"INSERT INTO Menu (IDMenu, IDMenuPadre, Menu, Ordine, Finale, programmaesterno, IDGruppo, IDUtente, Controllo, livello, Chiave) VALUES
                (7001, 7000, 'MT Vendite', 2, 0, 'ven.exe', '70', NULL, 'MT_CTRL', 3, 'K7001'),
                (7002, 7000, 'MT Basso', 1, 0, 'bas.exe', '70', NULL, NULL, 1, 'K7002'),
                (7003, 7000, 'MT Finale', 1, 1, 'fin.exe', '70', NULL, NULL, 5, 'K7003'),
                (7007, 7000, 'MT Acquisti', 1, NULL, 'acq.exe', '70 ', NULL, NULL, 2, 'K7007'),
                (7004, 7000, 'MT Comune', 1, 0, 'com.exe', NULL, NULL, 'MT_CTRL', 0, 'K7004'),
                (7005, 7000, 'MT Nascosto', 0, 0, 'nas.exe', NULL, NULL, NULL, -1, 'K7005'),
                (7006, 7001, 'MT Proprio', 0, 0, 'pro.exe', NULL, '71', NULL, NULL, 'K7006');
                INSERT INTO Gruppo (IDGruppo, Gruppo, Livello) VALUES (70, 'MT Vendite', 2);
                INSERT INTO FunzioneVeloce (Indice, IDMenu) VALUES (7001, 7004), (7000, 7001), (7002, 7005)");
        }

        [Fact]
        public void TheMenuOfAnOperatorFollowsItsGroupOrItsOwnMenusAndTheLevel()
        {
            // Group 70 at level 1: 7002 (level 1, not above the operator) and 7003 (Finale 1) drop
            // out. That leaves 7007 (level 2, Ordine 1) before 7001 (level 3, Ordine 2). The
            // operator's own menu 7006 is not included.
            var gruppo = service.GetMenuProgramma(new Operatore { IDOperatore = 71, IDGruppo = 70, Livello = 1 });
            Assert.Equal(new[] { 7007, 7001 }, gruppo.Select(m => m.MenuProgramma.IDMenu));
            var vendite = gruppo[1].MenuProgramma;
            Assert.Equal(new object[] { "K7001", "ven.exe", 3.0, "70", 7000, "MT Vendite" },
                new object[] { vendite.Chiave, vendite.ProgrammaEsterno, vendite.Livello, vendite.IDGruppo, vendite.IDMenuPadre, vendite.Descrizione });
            // 7007 was stored with group '70 ', still matches group 70, and comes back as "70".
            Assert.Equal("70", gruppo[0].MenuProgramma.IDGruppo);

            // Without a group, operator 71 gets only its own menu 7006 and none of the ownerless
            // ones.
            Assert.Equal(new[] { 7006 }, service.GetMenuProgramma(new Operatore { IDOperatore = 71 }).Select(m => m.MenuProgramma.IDMenu));
            // Operator 72 owns nothing, so it gets the menus with no group and no user: 7005
            // (Ordine 0) before 7004 (Ordine 1), the level -1 row included.
            Assert.Equal(new[] { 7005, 7004 }, service.GetMenuProgramma(new Operatore { IDOperatore = 72 }).Select(m => m.MenuProgramma.IDMenu).Where(id => id / 100 == 70));
        }

        [Fact]
        public void TheManagementMenuListsTheChildrenWithoutOwner()
        {
            // Of 7000's children, only 7004 and 7005 have neither group nor user, and they come in
            // Ordine order.
            Assert.Equal(new[] { 7005, 7004 }, service.GetMenuGestione(7000).Select(m => m.MenuProgramma.IDMenu));
        }

        [Fact]
        public void FastFunctionsComeInIndexOrderWithoutNegativeLevels()
        {
            // Index 7002 points at 7005, whose level is -1, so only indices 7000 and 7001 remain,
            // in Indice order.
            var veloci = service.GetMenuVeloceProgramma().Where(m => m.FunzioneVeloceProgramma.Indice >= 7000).ToList();
            Assert.Equal(new[] { "7000 7001 K7001", "7001 7004 K7004" },
                veloci.Select(m => $"{m.FunzioneVeloceProgramma.Indice} {m.MenuProgramma.IDMenu} {m.MenuProgramma.Chiave}"));
        }

        [Fact]
        public void MenusAreFoundByTheirControlAndTheirProgramIsUpdated()
        {
            var menu = service.GetMenuByControllo("MT_CTRL");
            Assert.Equal(new[] { 7001, 7004 }, menu.Select(m => m.IDMenu).OrderBy(i => i));
            var vendite = menu.Single(m => m.IDMenu == 7001);
            // Finale 0 reads as false, the NULL IDUtente as null, and the level as a double.
            Assert.Equal(new object[] { 7000, "MT Vendite", 2, false, "ven.exe", "70", null, 3.0 },
                new object[] { vendite.IDMenuPadre, vendite.Menu, vendite.Ordine, vendite.Finale, vendite.ProgrammaEsterno, vendite.IDGruppo, vendite.IDUtente, vendite.Livello });

            var comune = menu.Single(m => m.IDMenu == 7004);
            comune.ProgrammaEsterno = "nuovo.exe";
            service.UpdateMenuProgramma(comune);
            Assert.Equal("nuovo.exe", service.GetMenuByControllo("MT_CTRL").Single(m => m.IDMenu == 7004).ProgrammaEsterno);
            // Updating 7004 leaves 7001, which shares the same control, untouched.
            Assert.Equal("ven.exe", service.GetMenuByControllo("MT_CTRL").Single(m => m.IDMenu == 7001).ProgrammaEsterno);
            comune.ProgrammaEsterno = null;
            service.UpdateMenuProgramma(comune);
            // A null program is stored and read back as null, not as an empty string.
            Assert.Null(service.GetMenuByControllo("MT_CTRL").Single(m => m.IDMenu == 7004).ProgrammaEsterno);
        }

        [Fact]
        public void AFailingMenuQueryIsLoggedAndGivesNull()
        {
            // The test expects every query through this connection string to fail.
            var spento = new SqlServerService("01", "Data Source=127.0.0.1,1;Initial Catalog=evnorel;User ID=sa;Password=sa;Pooling=false;Connect Timeout=3");
            sql.Messages.Take();
            Assert.Null(spento.GetMenuByControllo("MT_CTRL"));
            Assert.Null(spento.GetMenuVeloceProgramma());
            // Messages are joined with '|', so two parts means each failing read logged one
            // message.
            Assert.Equal(2, sql.Messages.Take().Split('|').Length);
        }
    }
}
