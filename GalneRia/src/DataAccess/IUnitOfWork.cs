/*
 * Exposes an NHibernate session with calls to begin, commit, roll back and dispose a transaction,
 * and to query its state.
 */
using NHibernate;

namespace GalneRia.DataAccess
{
    public interface IUnitOfWork
    {
        ISession Session { get; }

        void BeginTransaction();
        void CommitTransaction();
        void RollbackTransaction();
        void DisposeTransaction();

        bool IsTransactionActive();
        bool WasTransactionRolledBack();
        bool WasTransactionCommitted();
    }
}
