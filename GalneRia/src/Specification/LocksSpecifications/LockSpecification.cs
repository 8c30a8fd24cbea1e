using System;
using System.Linq.Expressions;
using GalneRia.Entities.Locks;

namespace GalneRia.Specification.LocksSpecifications
{
    /// <summary>
    /// Matches the lock taken on one record of one table. Both the table name and the record number
    /// must match.
    /// </summary>
    public class LockSpecification : SpecificationBase<Lock>
    {
        /// <summary>
        /// Nazwa tabeli w ktorej zabrano blokade na rekord
        /// </summary>
        public String TableName { get; private set; }
        /// <summary>
        /// Rekord dla ktorego zabrano blokade
        /// </summary>
        public long RecordLocked { get; private set; }

        public LockSpecification(String tableName, long recordLocked)
        {
            TableName = tableName;
            RecordLocked = recordLocked;
        }

        public override Expression<Func<Lock, bool>> SpecExpression
        {
            get
            {
                // A lock on the same record number in another table does not match, because record
                // numbers are only unique within a table.
                return p => p.TableName == TableName &&
                            p.RecordLocked == RecordLocked;
            }
        }
    }
}
