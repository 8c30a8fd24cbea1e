/*
 * Maps Gatunek onto oem.gatunek with its plain columns, a Stop reference and two child
 * collections.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    class GatunekMap : ClassMap<Gatunek>
    {
        public GatunekMap()
        {
            Schema("oem");
            Table("gatunek");
            Id(x => x.Id).GeneratedBy.Native("material_ogolnie_id_seq");
            Map(x => x.Nazwa);
            Map(x => x.NazwaAng, "nazwa_ang");
            Map(x => x.NazwaNiem, "nazwa_niem");
            Map(x => x.NormaWykonania, "norma_wykonania");
            Map(x => x.VAT);
            References(x => x.Stop);
            // Inverse with orphan delete: each child sets the key through its own reference, and
            // rows removed from this list are deleted on flush.
            HasMany(x => x.NormaAsocList).Cascade.AllDeleteOrphan().Inverse();
            HasMany(x => x.Materialy);
        }
    }
}
