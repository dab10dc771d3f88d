/*
 * Exercises the static helpers of Elvelix.Tools without a database: log files under the logs path,
 * command-line parsing with ExtractArgs.Estrai, the default folder lookups, the discount and
 * package arithmetic of Funzione, and the code list of MappaCaratteri.
 */
using System;
using System.IO;
using Elvelix.Tools;
using Xunit;

namespace Elvelix.Tests
{
    public class ToolsTests
    {
        [Fact]
        public void LogFile_WritesTheLogFile()
        {
            var asm = typeof(ToolsTests).Assembly;
            string name = asm.GetName().Name;
            // The expected path is the logs folder, then a subfolder named after the assembly,
            // then the assembly name followed by the two-digit day of the month. The ".log" and
            // ".err" extensions are added below.
            string file = DefaultPaths.LogsPath() + "\\" + name + "\\" + name + DateTime.Now.ToString("dd");
            Logs.LogFile("primo messaggio", false, asm, LogType.Messaggio);
            // The LogFile extension on an exception writes to the ".err" file, while plain
            // messages go to ".log".
            new InvalidOperationException("errore prova").LogFile(false, asm, LogType.Error);
            Logs.LogFile("secondo messaggio", false, asm, LogType.Messaggio);

            string log = File.ReadAllText(file + ".log");
            Assert.Contains("primo messaggio", log);
            Assert.Contains("secondo messaggio", log);
            Assert.Contains("errore prova", File.ReadAllText(file + ".err"));
        }

        [Fact]
        public void Estrai_ReadsTheArguments()
        {
            // Covers an upper-case key, a quoted value whose quotes are stripped, an empty value
            // that leaves NomeReport null, and an unknown key that is ignored.
            ArgsType a = ExtractArgs.Estrai(new[] { "/AZ:01", "/nc:3", "/pi:\"c:\\dati\"", "/rp:", "/xx:1", "/op:7" });
            Assert.Equal("01", a.Azienda);
            Assert.Equal(3, a.NumeroCopie);
            Assert.Equal("c:\\dati", a.PathFileInput);
            Assert.Null(a.NomeReport);
            Assert.Equal(7, a.IDOperatore);
        }

        [Fact]
        public void Estrai_ParametersFileReplacesEarlierOptions()
        {
            string f = Path.GetTempFileName();
            File.WriteAllText(f, "/az:02|/rp:Bolla");
            // The parameters file holds options separated by '|'. The /us option given before /pp
            // is dropped, while the /rp given after it overrides the file's "Bolla".
            ArgsType a = ExtractArgs.Estrai(new[] { "/us:mario", "/pp:" + f, "/rp:Fattura" });
            File.Delete(f);
            Assert.Null(a.User);
            Assert.Equal("02", a.Azienda);
            Assert.Equal("Fattura", a.NomeReport);
        }

        [Fact]
        public void DefaultPaths_LicenzaPathFindsSpactkeyBesideTheProgram()
        {
            Assert.Equal(@"C:\evnorel", DefaultPaths.LicenzaPath());
            string key = DefaultPaths.ExecutionPath() + "\\Spactkey";
            // The first assertion needs no Spactkey file beside the program. The finally deletes
            // the file created here, so later calls get the default again.
            File.WriteAllText(key, "");
            try { Assert.Equal(DefaultPaths.ExecutionPath(), DefaultPaths.LicenzaPath()); }
            finally { File.Delete(key); }
            Assert.Equal(DefaultPaths.ExecutionPath() + "\\LayoutStampe", DefaultPaths.LayoutStampePath());
        }

        [Fact]
        public void Funzione_DiscountsAndPackages()
        {
            // Discounts apply in cascade: 100 less 10% is 90, and less 10% again is 81, not 80.
            Assert.Equal(81m, Funzione.ApplicaSconto(100m, 10m, 10m, 0m, 0m, 0m));
            // 25 pieces in packages of 12 leave 1 loose piece, while CalcolaColli counts 2 full
            // packages.
            Assert.Equal(1d, Funzione.CalcolaPezzi(25, 12));
            Assert.Equal(2d, Funzione.CalcolaColli(25, 12));
        }

        [Fact]
        public void MappaCaratteri_GivesEachCodeOnceInOrder()
        {
            var map = MappaCaratteri.Get();
            Assert.Equal(16900, map.Count);
            Assert.Equal("A", map[0]);
            Assert.Equal("AA", map[25]);
            Assert.Equal("AAA", map[650]);
            // A HashSet drops repeats, so equal counts prove that no code appears twice.
            Assert.Equal(map.Count, new System.Collections.Generic.HashSet<string>(map).Count);
        }
    }
}
