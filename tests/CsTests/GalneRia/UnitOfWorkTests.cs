/*
 * Checks SessionManager and UnitOfWork against the test database. The constructor ensures the
 * shared session factory; one test then checks that further initialization is refused, and another
 * runs GetSession in a separate application domain where no factory exists. The transaction tests
 * walk a UnitOfWork through BeginTransaction, CommitTransaction or RollbackTransaction,
 * DisposeTransaction and Dispose, reading its state from IsTransactionActive,
 * WasTransactionCommitted and WasTransactionRolledBack, and use Saved to see what actually reached
 * the database.
 */
using System;
using System.Linq;
using GalneRia;
using GalneRia.DataAccess;
using GalneRia.Entities.OEM;
using GalneRia.Exceptions;
using Xunit;
using static CsTests.GalneRia.RepositoryTests;

namespace CsTests.GalneRia
{
    /// <summary>
    /// SessionManager's single factory and UnitOfWork's transaction life cycle.
    /// </summary>
    public class UnitOfWorkTests
    {
        public UnitOfWorkTests()
        {
            Db.EnsureFactory();
        }

        /// <summary>
        /// Looks in a separate unit of work, so it sees what reached the database rather than the
        /// caller's session; InUnitOfWork takes an action, so the result is passed out through the
        /// captured found.
        /// </summary>
        private static bool Saved(string name)
        {
            var found = false;
            // GetAll loads every client and the name is matched in memory.
            InUnitOfWork(uow => found = new Repository<Klient>(uow).GetAll().Any(k => k.NazwaSkrocona == name));
            return found;
        }

        [Fact]
        public void SessionManager_GivesANewOpenSessionPerCall_AndRefusesASecondInitialization()
        {
            // Each call hands back its own open session; both usings dispose them before the next
            // step.
            using (var first = SessionManager.GetSession())
            using (var second = SessionManager.GetSession())
            {
                Assert.True(first.IsOpen && second.IsOpen);
                Assert.NotSame(first, second);
            }
            // A factory already exists from the constructor, so initializing again throws
            // SessionFactoryInitializationException.
            Assert.Throws<SessionFactoryInitializationException>(() => SessionManager.InitializeSessionFactory(TestDb.ConnectionString));
            // The factory built first still serves.
            InUnitOfWork(uow => Assert.NotNull(new Repository<Status>(uow).GetAll()));
        }

        [Fact]
        public void SessionManager_GetSessionBeforeInitialization_Throws()
        {
            // A fresh application domain has its own, still empty, SessionManager.
            var domain = AppDomain.CreateDomain("GalneRiaUninitialized", null, AppDomain.CurrentDomain.SetupInformation);
            try
            {
                // DoCallBack runs the static method inside the new domain; its outcome returns as
                // a string through the domain's data slots.
                domain.DoCallBack(GetSessionInThisDomain);
                Assert.Equal("Session factory has not been initialized.", domain.GetData("outcome"));
            }
            finally
            {
                // Unloading in finally frees the domain even when the assert fails.
                AppDomain.Unload(domain);
            }
        }

        /// <summary>
        /// Records either the exception message or "no exception"; exception types other than
        /// SessionFactoryInitializationException are not caught here.
        /// </summary>
        private static void GetSessionInThisDomain()
        {
            try
            {
                SessionManager.GetSession();
                AppDomain.CurrentDomain.SetData("outcome", "no exception");
            }
            catch (SessionFactoryInitializationException e)
            {
                AppDomain.CurrentDomain.SetData("outcome", e.Message);
            }
        }

        [Fact]
        public void Commit_KeepsTheChange()
        {
            string name = Unique("K");
            var uow = new UnitOfWork();
            uow.BeginTransaction();
            Assert.True(uow.IsTransactionActive());
            new Repository<Klient>(uow).Add(new Klient { NazwaSkrocona = name });
            // After the commit, only WasTransactionCommitted is true; the change must still be
            // readable from another unit of work once this session is closed.
            uow.CommitTransaction();

            Assert.True(uow.WasTransactionCommitted());
            Assert.False(uow.IsTransactionActive() || uow.WasTransactionRolledBack());
            uow.DisposeTransaction();
            uow.Dispose();
            Assert.False(uow.Session.IsOpen);
            Assert.True(Saved(name));
            // Cleanup removes every client carrying the test's name, passing the filtered sequence
            // to Delete.
            InUnitOfWork(u => new Repository<Klient>(u).Delete(new Repository<Klient>(u).GetAll().Where(k => k.NazwaSkrocona == name)));
        }

        [Fact]
        public void RollbackAndDisposeTransaction_DropTheChange()
        {
            string rolledBack = Unique("K");
            string disposed = Unique("K");
            var uow = new UnitOfWork();
            uow.BeginTransaction();
            new Repository<Klient>(uow).Add(new Klient { NazwaSkrocona = rolledBack });
            // Flush sends the insert to the database inside the transaction, so the rollback has
            // to undo a write that was really made.
            uow.Session.Flush();
            uow.RollbackTransaction();
            Assert.True(uow.WasTransactionRolledBack());
            Assert.False(uow.IsTransactionActive() || uow.WasTransactionCommitted());
            uow.DisposeTransaction();
            uow.Dispose();

            uow = new UnitOfWork();
            uow.BeginTransaction();
            new Repository<Klient>(uow).Add(new Klient { NazwaSkrocona = disposed });
            uow.Session.Flush();
            // DisposeTransaction with neither commit nor rollback must also drop the flushed
            // insert.
            uow.DisposeTransaction();
            Assert.False(uow.IsTransactionActive());
            uow.Dispose();

            // Neither name may be found afterwards.
            Assert.False(Saved(rolledBack));
            Assert.False(Saved(disposed));
        }

        [Fact]
        public void TransactionActivationException_OnSecondBegin_AndOnCommitOrRollbackWithoutATransaction()
        {
            var uow = new UnitOfWork();
            try
            {
                // With no transaction begun, commit and rollback both throw
                // TransactionActivationException.
                Assert.Throws<TransactionActivationException>(() => uow.CommitTransaction());
                Assert.Throws<TransactionActivationException>(() => uow.RollbackTransaction());
                uow.BeginTransaction();
                // A second begin while one is active throws as well.
                Assert.Throws<TransactionActivationException>(() => uow.BeginTransaction());
                uow.CommitTransaction();
                // After a commit the ended transaction can be neither committed nor rolled back
                // again.
                Assert.Throws<TransactionActivationException>(() => uow.CommitTransaction());
                Assert.Throws<TransactionActivationException>(() => uow.RollbackTransaction());
                // Once the first has ended, a new one may begin.
                uow.BeginTransaction();
                Assert.True(uow.IsTransactionActive());
            }
            finally
            {
                // The finally disposes whatever transaction is left, here the one begun last, and
                // then the session.
                uow.DisposeTransaction();
                uow.Dispose();
            }
        }
    }
}
