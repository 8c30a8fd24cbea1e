/*
 * Persistable record of a lock on one row, holding the table name, the row key, a time, a status
 * flag and the requester. Every setter goes through ObservableObject.Set. A change therefore
 * raises PropertyChanging and then PropertyChanged, and assigning an equal value raises nothing.
 */
using System;

namespace GalneRia.Entities.Locks
{
    public class Lock : EntityBase
    {
        private int _id;
        private string _tableName;
        private long _recordLocked;
        private DateTime _lockTime;
        private bool _status;
        /// <summary>
        /// Stored as a bare int rather than as a reference to another entity.
        /// </summary>
        private int _requestedBy;

        public virtual int Id
        {
            get { return _id; }
            // Set compares with the current value first, so re-assigning the same Id raises no
            // notifications.
            set { Set(() => Id, ref _id, value);  }
        }

        /// <summary>
        /// Tabela utworzona na bazie klasy gdzie dokonywana jest zmiana.
        /// </summary>
        public virtual string TableName
        {
            get { return _tableName; }
            set { Set(() => TableName, ref _tableName, value); }
        }

        /// <summary>
        /// Identyfikator zmienionego obiektu na tablicy, podlegający zmianie.
        /// </summary>
        public virtual long RecordLocked
        {
            get { return _recordLocked; }
            set { Set(() => RecordLocked, ref _recordLocked, value); }
        }

        public virtual DateTime LockTime
        {
            get { return _lockTime; }
            set { Set(() => LockTime, ref _lockTime, value); }
        }

        public virtual bool Status
        {
            get { return _status; }
            set { Set(() => Status, ref _status, value); }
        }
        
        public virtual int RequestedBy
        {
            get { return _requestedBy; }
            set { Set(() => RequestedBy, ref _requestedBy, value); }
        }
    }
}
