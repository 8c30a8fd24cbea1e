/*
 * Maps Opcja onto tracking.opcja: a Nazwa column and an id generated natively, with opcja_id_seq
 * as the sequence.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.Tracking;

namespace GalneRia.Mappings.Tracking
{
    class OpcjaMap : ClassMap<Opcja>
    {
        public OpcjaMap()
        {
            Schema("tracking");
            Table("opcja");
            Id(x => x.Id).GeneratedBy.Native("opcja_id_seq");
            Map(x => x.Nazwa);
        }
    }
}
