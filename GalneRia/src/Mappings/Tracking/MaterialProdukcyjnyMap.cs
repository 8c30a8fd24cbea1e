/*
 * Maps MaterialProdukcyjny rows onto tracking.material_produkcyjny: dimension range, quantity,
 * creation date and Wytrzymalosc. Each row references a Schemat, an employee, packaging and a
 * Material.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.Tracking;

namespace GalneRia.Mappings.Tracking
{
    class MaterialProdukcyjnyMap : ClassMap<MaterialProdukcyjny>
    {
        public MaterialProdukcyjnyMap()
        {
            Schema("tracking");
            Table("material_produkcyjny");
            
            Id(x => x.Id).GeneratedBy.Native("material_produkcyjny_id_seq");

            Map(x => x.WymiarMin).Column("wymiar_min");
            Map(x => x.Ilosc);
            Map(x => x.DataUtworzenia).Column("data_utworzenia");
            Map(x => x.WymiarMax).Column("wymiar_max");
            Map(x => x.Wytrzymalosc);

            // With no column given, each of these references uses Fluent NHibernate's default
            // foreign key column derived from the property name.
            References(x => x.Schemat);
            References(x => x.Pracownik);
            References(x => x.Pakowanie);
            References(x => x.Material);
        }
    }
}
