/*
 * Maps Material to oem.material: scalar measurements and price in property-named columns,
 * many-to-one links to Gatunek, Dostawca and Waluta, and a one-to-many SkladChemiczny collection.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM {
    class MaterialMap : ClassMap<Material> {
        public MaterialMap()
        {
            Schema("oem");
            Table("material");
            Id(x => x.Id).GeneratedBy.Native("material_id_seq");
            Map(x => x.DataUtworzenia)
                .Column("data_utworzenia");

            Map(x => x.Wymiar);
            Map(x => x.Wytop);
            Map(x => x.Wytrzymalosc);
            Map(x => x.Wydluzenie);
            Map(x => x.Ilosc);
            Map(x => x.Cena);

            References(x => x.Gatunek);
            References(x => x.Dostawca);
            References(x => x.Waluta);
            // Neither Inverse nor cascading, so child rows are saved on their own while NHibernate
            // sets their key from this side.
            HasMany(x => x.SkladChemiczny);
        }
    }
}
