/*
 * Maps StatusWysylki onto oem.status_wysylki, a lookup of id and Nazwa whose ids come from
 * status_wysylki_id_seq.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    class StatusWysylkiMap : ClassMap<StatusWysylki>
    {
        public StatusWysylkiMap()
        {
            Schema("oem");
            Table("status_wysylki");

            Id(x => x.Id)
                .GeneratedBy
                .Native("status_wysylki_id_seq");

            Map(x => x.Nazwa);
        }
    }
}
