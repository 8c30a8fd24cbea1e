/*
 * Maps Melt to oem.melt, linking its grade through gatunek_id.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM {
    class MeltMap : ClassMap<Melt> {
        public MeltMap()
        {
            Schema("oem");
            Table("melt");
            Id(x => x.Id);
            Map(x => x.Note);
            Map(x => x.CreatedTime).Column("created_time");
            Map(x => x.ModifiedTime).Column("modified_time");
            References(x => x.MaterialGrade).Column("gatunek_id");
            // Inverse leaves the foreign key to each child's Melt reference; AllDeleteOrphan saves
            // and deletes children with the melt and removes orphans.
            HasMany(x => x.ChemicalComposition).Inverse().Cascade.AllDeleteOrphan();
        }
    }
}
