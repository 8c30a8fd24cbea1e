/*
 * Owns one NHibernate session obtained from SessionManager at construction, plus at most one
 * current transaction on it. The intended order is BeginTransaction, then CommitTransaction or
 * RollbackTransaction, then DisposeTransaction. Begin throws TransactionActivationException while
 * a transaction is still active, and commit or rollback throw it when none is active. Dispose
 * disposes the session, which repositories built on this unit of work also use.
 */
using System;
using System.Data;
using NHibernate;
using GalneRia.DataAccess;
using GalneRia.Exceptions;

namespace GalneRia.DataAccess
{
    public class UnitOfWork : IUnitOfWork
    {
        private ITransaction _transaction;

        public UnitOfWork()
        {
            Session = SessionManager.GetSession();
            Console.WriteLine("==============Unit of work crated!===================");
        }

        public ISession Session { get; private set; }

        public void BeginTransaction()
        {
            if (_transaction != null && _transaction.IsActive)
            {
                throw new TransactionActivationException("Transaction is already active.");
            }
            // Uses ReadCommitted isolation. After a commit or rollback the old transaction is
            // inactive, so a new one can begin and replaces the field.
            _transaction = Session.BeginTransaction(IsolationLevel.ReadCommitted);
        }

        public void CommitTransaction()
        {
            if (_transaction == null || !_transaction.IsActive)
            {
                throw new TransactionActivationException("There is no active transaction.");
            }
            _transaction.Commit();
        }


        public void RollbackTransaction()
        {
            if (_transaction == null || !_transaction.IsActive)
            {
                throw new TransactionActivationException("There is no active transaction.");
            }
            _transaction.Rollback();
        }

        /// <summary>
        /// Does nothing when no transaction was ever begun. The field still refers to the disposed
        /// transaction afterwards.
        /// </summary>
        public void DisposeTransaction()
        {
            if (_transaction != null)
            {
                _transaction.Dispose();
            }
        }

        public bool IsTransactionActive()
        {
            return _transaction != null && _transaction.IsActive;
        }

        public bool WasTransactionRolledBack()
        {
            return _transaction != null && _transaction.WasRolledBack;
        }

        public bool WasTransactionCommitted()
        {
            return _transaction != null && _transaction.WasCommitted;
        }


        public void Dispose()
        {
            Session.Dispose();
        }
    }
}
