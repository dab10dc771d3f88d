/*
 * Checks how KeyParameters builds its connection string from its separate parts.
 */
using System.Data.SqlClient;
using Elvelix.DataModel.CodeModel;
using Xunit;

namespace Elvelix.Tests
{
    public class DataModelTests
    {
        [Fact]
        public void KeyParameters_RebuildsConnectionString()
        {
            var k = new KeyParameters { Host = "srv01" };
            // With only the host set, catalog and user are written empty and Password is left out.
            Assert.Equal("Data Source=srv01;Initial Catalog=;User ID=;", k.ConnectionString);
            k.DatabaseName = "Magazzino";
            k.UserName = "app";
            k.Password = "x";
            Assert.Equal("Data Source=srv01;Initial Catalog=Magazzino;User ID=app;Password=x;", k.ConnectionString);
            // A connection string set directly is replaced as soon as a part changes, and an empty
            // password drops the Password key again.
            k.ConnectionString = "altro";
            k.Password = "";
            Assert.Equal("Data Source=srv01;Initial Catalog=Magazzino;User ID=app;", k.ConnectionString);
            k.Password = "x;Initial Catalog=altro";
            // A password holding ';Initial Catalog=' stays inside the Password value when parsed,
            // and the catalog stays Magazzino.
            Assert.Equal(("Magazzino", "x;Initial Catalog=altro"), (new SqlConnectionStringBuilder(k.ConnectionString).InitialCatalog, new SqlConnectionStringBuilder(k.ConnectionString).Password));
        }
    }
}
