/*
 * Maps MeltChemicalComposition to oem.melt_chemical_composition: each row stores an ElementAmount
 * with created and modified times and links one Element to one Melt, the child side of MeltMap's
 * ChemicalComposition collection.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM {
    class MeltChemicalCompositionMap : ClassMap<MeltChemicalComposition> {
        public MeltChemicalCompositionMap()
        {
            Schema("oem");
            Table("melt_chemical_composition");
            Id(x => x.Id).GeneratedBy.Native("melt_chemical_composition_id_seq");
            Map(x => x.ElementAmount).Column("element_amount");
            Map(x => x.CreatedTime).Column("created_time");
            Map(x => x.ModifiedTime).Column("modified_time");
            References(x => x.Element);
            References(x => x.Melt);
        }
    }
}
