/*
 * Maps the Norma and Gatunek association to oem.norma_gatunek_asoc; saving it cascades to both
 * ends, and its TolerancjeSrednicy and ZakresyWytrzymalosci children, keyed by
 * norma_gatunek_asoc_id, are saved and deleted with it, orphans included.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM {
    class NormaGatunekAsocMap : ClassMap<NormaGatunekAsoc> {
        public NormaGatunekAsocMap()
        {
            Schema("oem");
            Table("norma_gatunek_asoc");
            Id(x => x.Id).GeneratedBy.Native("norma_gatunek_asoc_id_seq");
            References(x => x.Norma).Cascade.SaveUpdate();
            References(x => x.Gatunek).Cascade.SaveUpdate();
            HasMany(x => x.TolerancjeSrednicy).Cascade.AllDeleteOrphan().KeyColumn("norma_gatunek_asoc_id");
            HasMany(x => x.ZakresyWytrzymalosci).Cascade.AllDeleteOrphan().KeyColumn("norma_gatunek_asoc_id");
        }
    }
}
