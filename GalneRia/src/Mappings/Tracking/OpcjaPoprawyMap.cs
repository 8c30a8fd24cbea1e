/*
 * Maps OpcjaPoprawy onto the plural-named tracking.opcje_poprawy table, a name-only lookup with a
 * natively generated id using opcje_poprawy_id_seq.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.Tracking;

namespace GalneRia.Mappings.Tracking
{
    class OpcjaPoprawyMap : ClassMap<OpcjaPoprawy>
    {
        public OpcjaPoprawyMap()
        {
            Schema("tracking");
            Table("opcje_poprawy");
            Id(x => x.Id).GeneratedBy.Native("opcje_poprawy_id_seq");
            Map(x => x.Nazwa);
        }
    }
}
