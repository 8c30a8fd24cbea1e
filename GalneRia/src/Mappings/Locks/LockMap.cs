/*
 * Maps Lock to locks.locks with ids from the locks_id_seq sequence via the native generator;
 * Status has no Column call, so its column name follows the property name.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.Locks;

namespace GalneRia.Mappings.Locks {
    class LockMap : ClassMap<Entities.Locks.Lock> {
        public LockMap()
        {
            Schema("locks");
            Table("locks");
            Id(x => x.Id).GeneratedBy.Native("locks_id_seq");

            Map(x => x.TableName).Column("tablename");
            Map(x => x.RecordLocked).Column("recordlocked");
            Map(x => x.LockTime).Column("locktime");
            Map(x => x.Status);
            Map(x => x.RequestedBy).Column("requestedby");
        }
    }
}
