using System;
using System.Data.SqlClient;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using Xunit;

namespace Elvelix.Tests
{
    /// <summary>Starts the SQL Server stand-in (stubs/SqlServerStandIn) on a free port with a fresh database
    /// from database/evnorel.sql, for the tests of the collection "sql".</summary>
    public sealed class SqlStandIn : IDisposable
    {
        public static readonly string Root = FindRoot();
        readonly Process process;
        public string ConnectionString { get; }
        /// <summary>The message boxes shown while the tests run, answered so that none blocks.</summary>
        public readonly MessageBoxes Messages = new MessageBoxes();

        public SqlStandIn()
        {
            var psi = new ProcessStartInfo("dotnet",
                $"\"{Path.Combine(Root, "stubs/SqlServerStandIn/bin/SqlServerStandIn.dll")}\" 0 \"{Path.Combine(Root, "database/evnorel.sql")}\"")
            { UseShellExecute = false, RedirectStandardOutput = true };
            process = Process.Start(psi);
            string line = process.StandardOutput.ReadLine() ?? throw new InvalidOperationException("the SQL Server stand-in did not start");
            string port = line.Substring(line.LastIndexOf(':') + 1);
            ConnectionString = $"Data Source=127.0.0.1,{port};Initial Catalog=evnorel;User ID=sa;Password=sa;Pooling=false";
        }

        /// <summary>Runs text (test data the services don't write) with its parameters @p0, @p1 … straight on the
        /// database; gives the first value of its result, if any.</summary>
        public object Exec(string text, params object[] values)
        {
            using (var con = new SqlConnection(ConnectionString))
            using (var cmd = new SqlCommand(text, con))
            {
                for (int i = 0; i < values.Length; i++) cmd.Parameters.AddWithValue("@p" + i, values[i] ?? DBNull.Value);
                con.Open();
                return cmd.ExecuteScalar();
            }
        }

        static string FindRoot()
        {
            var dir = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory);
            while (!File.Exists(Path.Combine(dir.FullName, "Evnorel.slnx"))) dir = dir.Parent;
            return dir.FullName;
        }

        public void Dispose()
        {
            Messages.Dispose();
            try { process.Kill(); } catch (InvalidOperationException) { }
        }
    }

    [CollectionDefinition("sql")]
    public class SqlCollection : ICollectionFixture<SqlStandIn> { }

    /// <summary>Answers the message boxes that the code under test shows (Logs.LogFile with showMessageBox):
    /// while it lives, every message box that opens is closed and its text recorded.</summary>
    public sealed class MessageBoxes : IDisposable
    {
        readonly System.Threading.Timer timer;
        readonly System.Collections.Concurrent.ConcurrentQueue<string> texts = new System.Collections.Concurrent.ConcurrentQueue<string>();

        public MessageBoxes()
        {
            timer = new System.Threading.Timer(_ =>
            {
                foreach (Form f in Application.OpenForms.Cast<Form>().Where(f => f.GetType().Name == "MessageBoxForm").ToList())
                    f.BeginInvoke((Action)(() => { texts.Enqueue(MessageText(f)); f.Close(); }));
            }, null, 200, 200);
        }

        static string MessageText(Form f) =>
            f.GetType().GetField("msgbox_text", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)?.GetValue(f) as string ?? f.Text;

        /// <summary>The texts of the message boxes answered since the last call.</summary>
        public string Take()
        {
            var all = new System.Collections.Generic.List<string>();
            while (texts.TryDequeue(out string t)) all.Add(t);
            return string.Join("|", all);
        }

        public void Dispose() => timer.Dispose();
    }
}
