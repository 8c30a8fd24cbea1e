/*
 * Maps StatusOferty onto oem.status_oferty, a lookup of id and Nazwa whose ids come from
 * status_oferty_id_seq.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    class StatusOfertyMap : ClassMap<StatusOferty>
    {
        public StatusOfertyMap()
        {
            Schema("oem");
            Table("status_oferty");

            Id(x => x.Id)
                .GeneratedBy
                .Native("status_oferty_id_seq");

            Map(x => x.Nazwa);
        }
    }
}
