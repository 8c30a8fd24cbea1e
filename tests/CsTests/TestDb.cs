using System;

namespace CsTests
{
    /// <summary>
    /// The Npgsql connection string of the test database that .ci/run loads from db/wireworks (PGDATABASE, if set, names another copy), on
    /// the server that PGHOST, PGPORT, PGUSER and PGPASSWORD name (default 127.0.0.1:5432,
    /// postgres/postgres).
    /// </summary>
    public static class TestDb
    {
        private static string Setting(string name, string defaultValue)
        {
            string value = Environment.GetEnvironmentVariable(name);
            return string.IsNullOrEmpty(value) ? defaultValue : value;
        }

        public static string ConnectionString =>
            $"Host={Setting("PGHOST", "127.0.0.1")};Port={Setting("PGPORT", "5432")};Username={Setting("PGUSER", "postgres")};" +
            $"Password={Setting("PGPASSWORD", "postgres")};Database={Setting("PGDATABASE", "wireworks")}";
    }
}
