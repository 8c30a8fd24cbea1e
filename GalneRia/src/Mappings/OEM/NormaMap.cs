/*
 * Maps Norma to oem.norma; its GatunekAsocList associations are saved with the norm and deleted
 * when removed or when the norm is deleted.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM {
    class NormaMap : ClassMap<Norma> {
        public NormaMap()
        {
            Schema("oem");
            Table("norma");
            Id(x => x.Id).GeneratedBy.Native("norma_id_seq");
            Map(x => x.Nazwa);
            HasMany(x => x.GatunekAsocList).Cascade.AllDeleteOrphan();
        }
    }
}
