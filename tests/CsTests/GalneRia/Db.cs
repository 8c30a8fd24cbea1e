using GalneRia;

namespace CsTests.GalneRia
{
    /// <summary>
    /// The one place that builds GalneRia's process-wide session factory for the tests
    /// (SessionManager throws on a second InitializeSessionFactory). Call Db.EnsureFactory() first.
    /// </summary>
    public static class Db
    {
        private static readonly object Gate = new object();
        private static bool _initialized;

        public static void EnsureFactory()
        {
            lock (Gate)
            {
                if (_initialized) return;
                SessionManager.InitializeSessionFactory(TestDb.ConnectionString);
                _initialized = true;
            }
        }
    }
}
