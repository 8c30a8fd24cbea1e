/*
 * Holds one process-wide NHibernate session factory for PostgreSQL. InitializeSessionFactory must
 * run once, building the factory from every Fluent mapping in this assembly. GetSession then opens
 * sessions from it. Calling either one out of that order throws
 * SessionFactoryInitializationException.
 */
#region

using System.Reflection;
using FluentNHibernate.Cfg;
using FluentNHibernate.Cfg.Db;
using FluentNHibernate.Conventions.Helpers;
using NHibernate;

#endregion

namespace GalneRia
{
    public static class SessionManager
    {
        #region Static Fields

        /// <summary>
        /// Stays null until a build succeeds. If BuildSessionFactory throws, nothing is assigned,
        /// so initialization can be called again.
        /// </summary>
        private static ISessionFactory sessionFactory;

        #endregion

        #region Public Methods

        public static void InitializeSessionFactory(string connectionString)
        {
            if (sessionFactory != null)
            {
                throw new Exceptions.SessionFactoryInitializationException("Session factory has already been initialized.");
            }

            sessionFactory = Fluently.Configure()
                .Database(PostgreSQLConfiguration.Standard
                    .ConnectionString(connectionString))
                .Mappings(m =>
                {
                    m.FluentMappings
                        .Conventions.Setup(x =>
                        {
                            // Stops HQL from accepting unqualified class names, so tracking and
                            // OEM classes with the same short name, such as Zlecenie, can both be
                            // mapped.
                            x.Add(AutoImport.Never());
                        })
                        .Conventions.Setup(x =>
                        {
                            // Makes classes and associations lazy, so references load as proxies.
                            // Touching a proxy after its session is disposed throws.
                            x.Add(LazyLoad.Always());
                        })
                        .AddFromAssembly(Assembly.GetExecutingAssembly());
            })
                .BuildSessionFactory();
        }

        public static ISession GetSession()
        {
            if (sessionFactory == null)
            {
                throw new Exceptions.SessionFactoryInitializationException("Session factory has not been initialized.");
            }

            // Each call opens a new session, which the caller must dispose.
            return sessionFactory.OpenSession();
        }

        #endregion
    }
}
